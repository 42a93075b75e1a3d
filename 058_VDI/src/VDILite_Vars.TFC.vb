' Builds the variable set for one order code. It reads several options from order-code parts as
' text, plus one as a number, and looks up a block of dimension constants chosen by the size
' option DIS. It then refines the height values by G, SVFarbe, VPTY and DIXMT, applies a few
' additive corrections, and writes everything into a new VdiVariableData as named numbers and
' colours. Control runs top to bottom over one set of locals: the size Select fills base values,
' the later If blocks adjust them, and only then are values emitted. Many emitted names differ
' from the local that feeds them, so the emit calls define the output keys.
Imports VDI.Functions
Imports CYSADEX.Business

Partial Public Class VDILite_Vars
    ''' <summary>
    ''' Shared and stateless: each call creates and returns its own VdiVariableData, and every
    ''' variable and colour below is added on every path. If DIS matches none of the size cases, the
    ''' size-dependent locals keep their default of 0 and are emitted as 0. The fixed values U, H1
    ''' and LLE and the flag and colour values are still set.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TFC(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vardata As New VdiVariableData
        ' G and DIPLT hold option text compared against literal codes. Nothing here checks them,
        ' so an unknown code simply matches no branch.
        Dim G, DIPLT As String
        ' VB initialises these Doubles to 0, and that default is output whenever a branch skips a
        ' local. G2 is assigned only in the "SC"/"D" branches. E stays 0 under "SR", Case Else and
        ' several SVFarbe cases for sizes up to 625.
        Dim G1, G2, W, J, T, U, E, G3, M, K1, Q, A, K, D2, L8, L9, LLE, I, O1, D2_VDW, NVDW, SOA, SWD, ZWD, CMIN, CMAX, ASR As Double
        ' SD is an Integer, unlike the other flags, but it is emitted through the same AddVariable
        ' call.
        Dim SD As Integer
        Dim SVGMGR As String = String.Empty
        Dim sv_Farbe3_ As String = String.Empty
        Dim VL400, VL500, VL600, VL625, VL680 As Double
        ' DMS is recomputed later from DPFKY and DIPLT and emitted under the key "HOFF".
        Dim DMS As Double = 0
        ' H1 is fixed at 13 for every order code and is emitted under its own name.
        Dim H1 As Double = 13
        Dim DIS, SVFarbe, VPTY, SIPSL, DPFKY, DIXMT As String

        ' U is fixed at 135 and is emitted unchanged as "U".
        U = 135

        'Abmessung und T-Konsole lesen
        DIS = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        ' G selects the inner branch inside each size case: "SC", "SR" or anything else.
        G = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        ' SVFarbe only matters under G = "SC", except that Case Else also tests it for "" and "A".
        SVFarbe = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        ' VPTY picks one of three value sets throughout: "G", then "CF" or "FT" together, then
        ' everything else. It also sets CMIN and CMAX further down.
        VPTY = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        ' SIPSL only drives the SD, SOA, SWD and ZWD flags after the size selection.
        SIPSL = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        ' DPFKY = "ED" raises K, and so Q, in each size case. It also enables a non-zero DMS.
        DPFKY = ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation
        ' DIPLT applies the +40 height correction and the DMS and J overrides after the size
        ' selection.
        DIPLT = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        ' T is the only option read as a number, and it feeds J = W + 3 + 2 * T. For example, with
        ' DIS "625" (W = 601) and T = 10, J = 601 + 3 + 20 = 624.
        T = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()
        ' DIXMT is compared to "248" and "313" for sizes 600 and up. It is also split on "x"
        ' further down to produce the emitted "D".
        DIXMT = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation

        Select Case DIS
            Case "400x16", "400"
                ' W is emitted under the key "M" and is the base of J. Local M is a different
                ' value and is emitted as "A".
                W = 371
                M = 270
                O1 = 400.5
                NVDW = 16
                A = 330
                K1 = 401
                ASR = 418
                L8 = 101.7
                L9 = 0
                I = 0
                D2 = 350
                ' D2 and D2_VDW are separate outputs and differ per size: here 350 and 352.
                D2_VDW = 352

                ' The VL flags are cumulative: each size sets its own flag and every smaller
                ' size's flag to 1. "400" sets only VL400, and "680" and "825" set all five.
                VL400 = 1
                VL500 = 0
                VL600 = 0
                VL625 = 0
                VL680 = 0

                ' Only "SC" branches on SVFarbe and sets E. "SR" and Case Else vary G1 by VPTY
                ' alone.
                Select Case G
                    Case "SC"
                        Select Case SVFarbe
                            ' In each VPTY branch here G1 − E = 230 (317 − 87, 299 − 69, 371 −
                            ' 141). The same pairs return in the 625 table.
                            Case "A", "M", ""
                                If VPTY = "G" Then
                                    G1 = 317
                                    E = 87
                                ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                    G1 = 299
                                    E = 69
                                Else
                                    G1 = 371
                                    E = 141
                                End If
                                ' For example, VPTY "G" gives G1 = 317 and G3 = 317 − 110 = 207.
                                G3 = G1 - 110
                            ' "H" fixes E at 42 whatever VPTY is. "E" and "V" below give the same
                            ' G1 and G3 but leave E at 0.
                            Case "H"
                                E = 42
                                If VPTY = "G" Then
                                    G1 = 446
                                Else
                                    G1 = 428
                                End If
                                G3 = G1 - 115
                            Case "E"
                                If VPTY = "G" Then
                                    G1 = 446
                                Else
                                    G1 = 428
                                End If
                                G3 = G1 - 115
                            Case "V"
                                If VPTY = "G" Then
                                    G1 = 446
                                Else
                                    G1 = 428
                                End If
                                G3 = G1 - 115
                            ' "D" is the only case that sets G2. With VPTY "G" it gives G1 = 463,
                            ' G2 = 216 and G3 = 463 − 119 = 344. An SVFarbe outside the listed
                            ' cases leaves G1, E and G3 at 0.
                            Case "D"
                                If VPTY = "G" Then
                                    G1 = 463
                                    G2 = 216
                                Else
                                    G1 = 445
                                    G2 = 198
                                End If
                                G3 = G1 - 119
                        End Select

                    ' "SR" sets only G1 and G3. E stays 0, and G3 = G1 − 50, for example 371 − 50
                    ' = 321 for an unlisted VPTY.
                    Case "SR"
                        If VPTY = "G" Then
                            G1 = 317
                        ElseIf VPTY = "CF" Or VPTY = "FT" Then
                            G1 = 299
                        Else
                            G1 = 371
                        End If

                        G3 = G1 - 50
                    ' Both SVFarbe branches assign the same G1 values. G3 and E are not assigned
                    ' in Case Else, so they reach the output as 0, or as 40 after the PCD/DLQL
                    ' correction.
                    Case Else
                        If SVFarbe = "" Or SVFarbe = "A" Then
                            If VPTY = "G" Then
                                G1 = 317
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 299
                            Else
                                G1 = 371
                            End If
                        Else
                            If VPTY = "G" Then
                                G1 = 317
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 299
                            Else
                                G1 = 371
                            End If
                        End If
                End Select

                ' J is computed the same way in both branches. Only K changes: "ED" gives 365 + 33
                ' = 398, otherwise 365.
                If DPFKY = "ED" Then
                    J = W + 3 + 2 * T
                    K = 365 + 33
                Else
                    J = W + 3 + 2 * T
                    K = 365
                End If
                ' Q always equals K at this point and is emitted separately as "Q" and "K".
                Q = K

            ' The 500 table shifts W, M, O1, A, K1 and ASR by 90 from the 400 table. Its G1 values
            ' are 5 lower, for example 312 instead of 317 for VPTY "G".
            Case "500x24", "500"
                W = 461
                M = 360
                O1 = 490.5
                NVDW = 24
                A = 420
                K1 = 491
                ASR = 508
                L8 = 101.7
                L9 = 0
                I = 0

                ' Here D2_VDW (440) is smaller than D2 (450), while the other sizes have D2_VDW
                ' larger than D2.
                D2 = 450
                D2_VDW = 440

                VL400 = 1
                VL500 = 1
                VL600 = 0
                VL625 = 0
                VL680 = 0

                Select Case G
                    Case "SC"
                        Select Case SVFarbe
                            Case "A", "M", ""
                                If VPTY = "G" Then
                                    G1 = 312
                                    E = 82
                                ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                    G1 = 294
                                    E = 64
                                Else
                                    G1 = 366
                                    E = 136
                                End If
                                G3 = G1 - 110
                            Case "H"
                                ' E is 37 here, 5 less than the 400 table's 42, matching the
                                ' 5-lower G1 values.
                                E = 37
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "E"
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "V"
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "D"
                                If VPTY = "G" Then
                                    G1 = 458
                                    G2 = 211
                                Else
                                    G1 = 441
                                    G2 = 193
                                End If
                                G3 = G1 - 119
                        End Select

                    Case "SR"
                        If VPTY = "G" Then
                            G1 = 312
                        ElseIf VPTY = "CF" Or VPTY = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If

                        G3 = G1 - 50
                    Case Else
                        If SVFarbe = "" Or SVFarbe = "A" Then
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        Else
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        End If
                End Select

                ' With "ED", K = 455 + 43 = 498, otherwise 455.
                If DPFKY = "ED" Then
                    J = W + 3 + 2 * T
                    K = 455 + 43
                Else
                    J = W + 3 + 2 * T
                    K = 455
                End If
                Q = K

            ' From this size on, DIXMT "248" and "313" pick taller G1 sets with their own G3
            ' offsets. Any other DIXMT falls back to the 500-style values.
            Case "600x24", "600"
                W = 561
                M = 460
                ASR = 608
                O1 = 590.5
                NVDW = 24
                A = 520
                K1 = 591
                L8 = 101.7
                L9 = 0
                I = 0

                D2 = 538
                VL400 = 1
                VL500 = 1
                VL600 = 1
                VL625 = 0
                VL680 = 0
                D2_VDW = 546

                Select Case G
                    Case "SC"
                        Select Case SVFarbe
                            Case "A", "M", ""
                                ' For example, DIXMT "313" with VPTY "G" gives G1 = 427, E = 82
                                ' and G3 = 427 − 167 = 260. With "248" the same VPTY gives G1 =
                                ' 362 and G3 = 227.
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 362
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 344
                                        E = 64
                                    Else
                                        G1 = 416
                                        E = 136
                                    End If
                                    G3 = G1 - 135
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 427
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 409
                                        E = 64
                                    Else
                                        G1 = 481
                                        E = 136
                                    End If
                                    G3 = G1 - 167
                                Else
                                    If VPTY = "G" Then
                                        G1 = 312
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 294
                                    Else
                                        G1 = 366
                                    End If
                                    G3 = G1 - 110
                                End If
                            Case "H"
                                E = 37
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "E"
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            ' Unlike the 400 and 500 tables, "V" here differs from "H" and "E": G1
                            ' is 491 or 473 and G3 = G1 − 140.
                            Case "V"
                                If VPTY = "G" Then
                                    G1 = 491
                                Else
                                    G1 = 473
                                End If
                                G3 = G1 - 140
                            ' "D" again sets G2 (211 or 193), now with three DIXMT variants. DIXMT
                            ' "248" with VPTY "CF" gives G1 = 491 and G3 = 491 − 144 = 347.
                            Case "D"
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 508
                                        G2 = 211
                                    Else
                                        G1 = 491
                                        G2 = 193
                                    End If
                                    G3 = G1 - 144
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 573
                                        G2 = 211
                                    Else
                                        G1 = 556
                                        G2 = 193
                                    End If
                                    G3 = G1 - 177
                                Else
                                    If VPTY = "G" Then
                                        G1 = 458
                                        G2 = 211
                                    Else
                                        G1 = 441
                                        G2 = 193
                                    End If
                                    G3 = G1 - 119
                                End If
                        End Select

                    Case "SR"
                        If VPTY = "G" Then
                            G1 = 312
                        ElseIf VPTY = "CF" Or VPTY = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If

                        G3 = G1 - 50
                    ' Case Else has an extra DIXMT "313" branch, reached only when SVFarbe is
                    ' neither empty nor "A". G3 is still not assigned here.
                    Case Else
                        If SVFarbe = "" Or SVFarbe = "A" Then
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        ElseIf DIXMT = "313" Then
                            If VPTY = "G" Then
                                G1 = 362
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 344
                            Else
                                G1 = 416
                            End If
                        Else
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        End If
                End Select

                ' "ED" gives K = 555 + 43 = 598, otherwise 555.
                If DPFKY = "ED" Then
                    J = W + 3 + 2 * T
                    K = 555 + 43
                Else
                    J = W + 3 + 2 * T
                    K = 555
                End If
                Q = K
            ' "625x48" sets NVDW 32, I 16 and L9 101.7. "625x24" and the bare "625" both take the
            ' NVDW 24, I 0, L9 0 values.
            Case "625x24", "625x48", "625"
                If DIS = "625x48" Then
                    NVDW = 32
                    I = 16
                    L9 = 101.7
                Else
                    NVDW = 24
                    I = 0
                    L9 = 0
                End If
                W = 601
                M = 500
                O1 = 630.5
                A = 560
                K1 = 631
                ASR = 648
                L8 = 101.7
                D2 = 538
                VL400 = 1
                VL500 = 1
                VL600 = 1
                VL625 = 1
                VL680 = 0
                D2_VDW = 546

                Select Case G
                    Case "SC"
                        Select Case SVFarbe
                            ' The 625 "SC" tables use the 400-table E values (87, 69, 141). Their
                            ' G1 values are 5 above the matching 600-table entries, for example
                            ' 367 against 362 for DIXMT "248" and VPTY "G".
                            Case "A", "M", ""
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 367
                                        E = 87
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 349
                                        E = 69
                                    Else
                                        G1 = 421
                                        E = 141
                                    End If
                                    G3 = G1 - 135
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 432
                                        E = 87
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 414
                                        E = 69
                                    Else
                                        G1 = 486
                                        E = 141
                                    End If
                                    G3 = G1 - 167
                                Else
                                    If VPTY = "G" Then
                                        G1 = 317
                                        E = 87
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 299
                                        E = 69
                                    Else
                                        G1 = 371
                                        E = 141
                                    End If
                                    G3 = G1 - 110
                                End If
                            Case "H"
                                E = 42
                                If VPTY = "G" Then
                                    G1 = 446
                                Else
                                    G1 = 428
                                End If
                                G3 = G1 - 115
                            Case "E"
                                If VPTY = "G" Then
                                    G1 = 446
                                Else
                                    G1 = 428
                                End If
                                G3 = G1 - 115
                            Case "V"
                                If VPTY = "G" Then
                                    G1 = 496
                                Else
                                    G1 = 478
                                End If
                                G3 = G1 - 140
                            Case "D"
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 513
                                        G2 = 216
                                    Else
                                        G1 = 496
                                        G2 = 198
                                    End If
                                    G3 = G1 - 144
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 578
                                        G2 = 216
                                    Else
                                        G1 = 561
                                        G2 = 198
                                    End If
                                    G3 = G1 - 177
                                Else
                                    If VPTY = "G" Then
                                        G1 = 463
                                        G2 = 216
                                    Else
                                        G1 = 446
                                        G2 = 198
                                    End If
                                    G3 = G1 - 119
                                End If
                        End Select

                    Case "SR"
                        If VPTY = "G" Then
                            G1 = 317
                        ElseIf VPTY = "CF" Or VPTY = "FT" Then
                            G1 = 299
                        Else
                            G1 = 371
                        End If

                        G3 = G1 - 50
                    Case Else
                        If SVFarbe = "" Or SVFarbe = "A" Then
                            If VPTY = "G" Then
                                G1 = 317
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 299
                            Else
                                G1 = 371
                            End If
                        ElseIf DIXMT = "313" Then
                            If VPTY = "G" Then
                                G1 = 367
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 349
                            Else
                                G1 = 421
                            End If
                        Else
                            If VPTY = "G" Then
                                G1 = 317
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 299
                            Else
                                G1 = 371
                            End If
                        End If
                End Select

                ' "ED" gives K = 588 + 35 = 623, otherwise 588 + 7 = 595.
                If DPFKY = "ED" Then
                    J = W + 3 + 2 * T
                    K = 588 + 35
                Else
                    J = W + 3 + 2 * T
                    K = 588 + 7
                End If
                Q = K
            Case "680x24", "680x54", "680"
                If DIS = "680x54" Then
                    NVDW = 38
                    I = 16
                    L9 = 101.7
                Else
                    NVDW = 24
                    I = 0
                    L9 = 0
                End If
                W = 636
                ' E is preset to 37 before the G switch. Branches that do not assign E ("SR", Case
                ' Else, "E", "V", "D" and unlisted SVFarbe) therefore emit 37 here instead of 0.
                E = 37
                M = 536
                ' O1 and K1 are both 666 here, unlike the smaller sizes where K1 is O1 + 0.5.
                O1 = 666
                A = 595
                K1 = 666
                ASR = 683
                L8 = 101.7
                D2 = 538
                VL400 = 1
                VL500 = 1
                VL600 = 1
                VL625 = 1
                VL680 = 1
                D2_VDW = 546

                Select Case G
                    Case "SC"
                        Select Case SVFarbe
                            Case "A", "M", ""
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 362
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 344
                                        E = 64
                                    Else
                                        G1 = 416
                                        E = 136
                                    End If
                                    G3 = G1 - 135
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 427
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 409
                                        E = 64
                                    Else
                                        G1 = 481
                                        E = 136
                                    End If
                                    G3 = G1 - 167
                                Else
                                    If VPTY = "G" Then
                                        G1 = 312
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 294
                                        E = 64
                                    Else
                                        G1 = 366
                                        E = 136
                                    End If
                                    G3 = G1 - 110
                                End If
                            Case "H"
                                E = 37
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "E"
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "V"
                                If VPTY = "G" Then
                                    G1 = 491
                                Else
                                    G1 = 473
                                End If
                                G3 = G1 - 140
                            Case "D"
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 508
                                        G2 = 211
                                    Else
                                        G1 = 491
                                        G2 = 193
                                    End If
                                    G3 = G1 - 144
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 572
                                        G2 = 211
                                    Else
                                        G1 = 556
                                        G2 = 193
                                    End If
                                    G3 = G1 - 177
                                Else
                                    If VPTY = "G" Then
                                        G1 = 458
                                        G2 = 211
                                    Else
                                        G1 = 441
                                        G2 = 193
                                    End If
                                    G3 = G1 - 119
                                End If
                        End Select

                    Case "SR"
                        If VPTY = "G" Then
                            G1 = 312
                        ElseIf VPTY = "CF" Or VPTY = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If

                        G3 = G1 - 50
                    Case Else
                        If SVFarbe = "" Or SVFarbe = "A" Then
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        ElseIf DIXMT = "313" Then
                            If VPTY = "G" Then
                                G1 = 362
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 344
                            Else
                                G1 = 416
                            End If
                        Else
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        End If
                End Select

                ' "ED" gives K = 620 + 35 + 21 = 676, otherwise 595 + 35 = 630.
                If DPFKY = "ED" Then
                    J = W + 3 + 2 * T
                    K = 620 + 35 + 21
                Else
                    J = W + 3 + 2 * T
                    K = 595 + 35
                End If
                Q = K
            ' The 825 size has a single variant. NVDW 48 and I 24 are fixed, and L8 and L9 are
            ' both 156.4, the only size where L8 differs from 101.7.
            Case "825x72", "825"
                NVDW = 48
                W = 788
                ' As with 680, E is preset to 37 so that branches leaving E alone still emit 37.
                E = 37
                M = 688
                O1 = 818
                A = 748
                K1 = 818
                ASR = 835
                L8 = 156.4
                L9 = 156.4
                I = 24
                D2 = 538
                VL400 = 1
                VL500 = 1
                VL600 = 1
                VL625 = 1
                VL680 = 1
                ' D2 keeps the 538 used by the 600 to 680 sizes, while D2_VDW jumps to 773.
                D2_VDW = 773

                Select Case G
                    Case "SC"
                        Select Case SVFarbe
                            Case "A", "M", ""
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 362
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 344
                                        E = 64
                                    Else
                                        G1 = 416
                                        E = 136
                                    End If
                                    G3 = G1 - 135
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 427
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 409
                                        E = 64
                                    Else
                                        G1 = 481
                                        E = 136
                                    End If
                                    G3 = G1 - 167
                                Else
                                    If VPTY = "G" Then
                                        G1 = 312
                                        E = 82
                                    ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                        G1 = 294
                                        E = 64
                                    Else
                                        G1 = 366
                                        E = 136
                                    End If
                                    G3 = G1 - 110
                                End If
                            Case "H"
                                E = 37
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "E"
                                If VPTY = "G" Then
                                    G1 = 441
                                Else
                                    G1 = 423
                                End If
                                G3 = G1 - 115
                            Case "V"
                                If VPTY = "G" Then
                                    G1 = 491
                                Else
                                    G1 = 473
                                End If
                                G3 = G1 - 140
                            Case "D"
                                If DIXMT = "248" Then
                                    If VPTY = "G" Then
                                        G1 = 508
                                        G2 = 211
                                    Else
                                        G1 = 491
                                        G2 = 193
                                    End If
                                    G3 = G1 - 144
                                ElseIf DIXMT = "313" Then
                                    If VPTY = "G" Then
                                        G1 = 572
                                        G2 = 211
                                    Else
                                        G1 = 556
                                        G2 = 193
                                    End If
                                    G3 = G1 - 177
                                Else
                                    If VPTY = "G" Then
                                        G1 = 458
                                        G2 = 211
                                    Else
                                        G1 = 441
                                        G2 = 193
                                    End If
                                    G3 = G1 - 119
                                End If
                        End Select

                    Case "SR"
                        If VPTY = "G" Then
                            G1 = 312
                        ElseIf VPTY = "CF" Or VPTY = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If
                        ' "SR" subtracts 53 here rather than the 50 used by the other sizes. VPTY
                        ' "G" therefore gives G3 = 312 − 53 = 259.
                        G3 = G1 - 53
                    Case Else
                        If SVFarbe = "" Or SVFarbe = "A" Then
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        ElseIf DIXMT = "313" Then
                            If VPTY = "G" Then
                                G1 = 362
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 344
                            Else
                                G1 = 416
                            End If
                        Else
                            If VPTY = "G" Then
                                G1 = 312
                            ElseIf VPTY = "CF" Or VPTY = "FT" Then
                                G1 = 294
                            Else
                                G1 = 366
                            End If
                        End If
                End Select

                ' With "ED", K = 825; without it no K is given, so K and Q stay 0.
                If DPFKY = "ED" Then
                    J = W + 3 + 2 * T
                    K = 810 + 15
                Else
                    J = W + 3 + 2 * T
                End If
                Q = K
        End Select

        ' SIPSL sets exactly one of SOA, SWD and ZWD to 1. SD is 1 only alongside SWD. "T" gives
        ' SOA, "S" gives SD and SWD, and any other value, including empty, gives ZWD.
        If SIPSL = "T" Then
            SD = 0
            SOA = 1
            SWD = 0
            ZWD = 0
        ElseIf SIPSL = "S" Then
            SD = 1
            SOA = 0
            SWD = 1
            ZWD = 0
        Else
            SD = 0
            SOA = 0
            SWD = 0
            ZWD = 1
        End If

        ' CMIN and CMAX depend only on VPTY and always span 85 (136 − 51, 118 − 33, 190 − 105).
        ' Across VPTY values they keep the same 18 and 54 spacing as G1.
        If VPTY = "G" Then
            CMIN = 51
            CMAX = 136
        Else
            If VPTY = "CF" Or VPTY = "FT" Then
                CMIN = 33
                CMAX = 118
            Else
                CMIN = 105
                CMAX = 190
            End If
        End If

        'Farbe auslesen

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            SVGMGR = "RAL 9010"
        Else
            SVGMGR = "STAHLMATT"
        End If

        ' The FARBE3 and FARBE2 colours are fixed to this value on every path.
        sv_Farbe3_ = "RAL 9010"

        ' Fall die zusätzliche Abluftleiste ist
        If DIPLT = "PCD" Or DIPLT = "DLQL" Then
            ' This runs after the size table, so the table holds the base values and the 40 is
            ' added on top. G1, E and G3 rise together, so G1 − E is unchanged and G2 is left
            ' alone. For example, 400/"SC"/"A"/"G" with "PCD" gives G1 357, E 127 and G3 247.
            G1 = G1 + 40
            E = E + 40
            G3 = G3 + 40
        End If

        ' Distanz Deckel zu BV auslesen
        If DPFKY = "ED" Then
            ' With "ED", DMS defaults to 8. "AIRNAMIC" overrides it to 0 and "DLQ" or "ADLQ" to
            ' 13. Without "ED", DMS is always 0. The result is emitted as "HOFF".
            DMS = 8

            If DIPLT = "AIRNAMIC" Then
                DMS = 0
            ElseIf DIPLT = "DLQ" Or DIPLT = "ADLQ" Then
                DMS = 13
            End If
        Else
            DMS = 0
        End If

        ' This recomputes J for the 600 and 625 sizes with the same W + 3 + 2 * T formula every
        ' size case already applied, so J keeps the value it had.
        If DIPLT = "AIRNAMIC" Then
            If DIS = "600x24" Or DIS = "625x24" Or DIS = "625x48" Or DIS = "600" Or DIS = "625" Then
                J = (W + 3) + (2 * T)
            End If
        End If


        'Berechnen der Breite der Absaugmöglichkeiten
        'Zahlenteil extrahieren
        Dim dblTemp As Double
        ' Only the text before the first "x" is parsed, so "313" gives 313. If parsing fails, for
        ' example on empty text, TryParse leaves dblTemp at 0 and its False result is ignored, so
        ' "D" is emitted as 0.
        Double.TryParse(DIXMT.Split({"x"c})(0), dblTemp)

        'LLE=1: Zuluftöffnungsleiste (ZÖL)
        LLE = 1

        ' The VL flags are emitted as 0 or 1 exactly as the size case set them. An unmatched DIS
        ' leaves all five at 0.
        Call vardata.AddVariable("VL400", VL400)
        Call vardata.AddVariable("VL500", VL500)
        Call vardata.AddVariable("VL600", VL600)
        Call vardata.AddVariable("VL625", VL625)
        Call vardata.AddVariable("VL680", VL680)
        'd length 
        Call vardata.AddVariable("D", dblTemp)
        'Function
        Call vardata.AddVariable("HOFF", DMS)

        'Standard/Secialheight
        Call vardata.AddVariable("H1", H1)

        'Canopy height
        Call vardata.AddVariable("G1", G1)
        ' G2 is non-zero only for G "SC" with SVFarbe "D". Every other combination emits 0 here.
        Call vardata.AddVariable("G2", G2)

        'Hood depth
        Call vardata.AddVariable("ASR", ASR)

        'Function
        Call vardata.AddVariable("M", W)
        ' From here the output keys do not match the locals: "M" above takes W, "F" takes T, "S"
        ' takes E, "G" takes G3, "A" takes M, "E" takes K1, "L" takes A, "L1"/"L2" take L8/L9 and
        ' "N" takes O1. Renaming a local must not change these keys.
        Call vardata.AddVariable("J", J)
        Call vardata.AddVariable("F", T)
        Call vardata.AddVariable("U", U)
        ' "S" carries E after the +40 correction. For "SC" with "A", "M" or empty and no
        ' correction, "S" + 230 equals "G1" on the 400 and 625 tables.
        Call vardata.AddVariable("S", E)
        ' "G" is the corrected G3, which is 0 (or 40) when the Case Else branch of G ran.
        Call vardata.AddVariable("G", G3)
        Call vardata.AddVariable("A", M)
        Call vardata.AddVariable("E", K1)
        ' "Q" and "K" always carry the same number, since Q is copied from K at the end of each
        ' size case. For 825 without "ED" both are 0.
        Call vardata.AddVariable("Q", Q)
        Call vardata.AddVariable("K", K)
        Call vardata.AddVariable("L", A)
        Call vardata.AddVariable("D2", D2)
        Call vardata.AddVariable("LLE", LLE)
        ' "L1" is 101.7 for every size below 825, while "L2" is non-zero only for "625x48",
        ' "680x54" and 825.
        Call vardata.AddVariable("L1", L8)
        Call vardata.AddVariable("L2", L9)
        ' "I" is 16 for "625x48" and "680x54", 24 for 825, and 0 otherwise.
        Call vardata.AddVariable("I", I)
        ' "N" carries O1, which for sizes up to 625 is the size plus 0.5 (400.5, 490.5, 590.5,
        ' 630.5) and is 666 and 818 for the two largest.
        Call vardata.AddVariable("N", O1)
        Call vardata.AddVariable("CMIN", CMIN)
        Call vardata.AddVariable("CMAX", CMAX)
        ' Exactly one of "SOA", "ZWD" and "SWD" is 1. "SD" follows "SWD".
        Call vardata.AddVariable("SOA", SOA)
        Call vardata.AddVariable("ZWD", ZWD)
        Call vardata.AddVariable("SWD", SWD)
        Call vardata.AddVariable("SD", SD)
        ' NVDW is 16 for 400, 24 for 500 and 600, 24 or 32 for 625, 24 or 38 for 680, and 48 for
        ' 825.
        Call vardata.AddVariable("NVDW", NVDW)
        Call vardata.AddVariable("D2_VDW", D2_VDW)

        ' Calling ToString on a String returns the same text, so the colour names pass through
        ' unchanged.
        Call vardata.AddColor("FARBE1", SVGMGR.ToString)
        Call vardata.AddColor("FARBE3", sv_Farbe3_.ToString)

        ' FARBE2 uses the same colour name as FARBE3 but is added through AddColorShaded rather
        ' than AddColor.
        Call vardata.AddColorShaded("FARBE2", sv_Farbe3_.ToString)

        ' The returned object is the only output. The method keeps no state between calls.
        Return vardata
    End Function
End Class
