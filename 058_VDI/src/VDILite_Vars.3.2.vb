' Derives a fixed set of named numeric variables and colour names for one order code from the
' option presentations on its numbered parts. MA picks a size rung that sets most dimensions.
' Within it, MB, LA, LB and, from 600 up, VD choose U, H and iDx, and Steuerung chooses F, E, K
' and Q. Separate switches on SA, LB, the colour option and etAnsteuerung then set flags, the
' CMIN/CMAX window, colours and final offsets; later steps override earlier ones. The function is
' Shared, keeps no state between calls and returns a new VdiVariableData filled in one pass.
Imports CYSADEX.Core.Extensions

Partial Public Class VDILite_Vars
    'TFC
    Protected Friend Shared Function VARSLite_TFC(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        ' _return is the only object built and returned. A local reaches it only through the
        ' AddVariable and AddColor calls at the end, so a computed local that is not added there
        ' has no effect on the result.
        Dim _return As New VdiVariableData
        Dim S, CMAX, CMIN, VDW2 As Double
        Dim VD As String
        ' Double locals start at 0. Any path below that does not assign U, H, iDx, E, K, Q or a
        ' size constant leaves 0 in the output. For an MA that matches none of the listed sizes,
        ' every one of these values stays 0.
        Dim V, VD2, F, J, U, H, AR, ASR, M, LLE, Q, K, L, D2, L1, L2, I, A, E, G As Double
        Dim NVDW As Double
        Dim SOA As Integer
        Dim SOE, SWD, ZWD As Double
        Dim etAnsteuerung As String
        Dim etBreite As String
        Dim etFarbe1 As String = String.Empty
        Dim etFarbe2 As String = String.Empty 'EJ/EA
        Dim etFarbe3 As String = String.Empty
        Dim etBoden As String
        Dim iDx, dx, dy4, dy5, dy6, dy7 As Double
        ' HOFF stays 0 unless Steuerung is "ED"; the switch after the size ladder sets it.
        Dim HOFF As Double = 0
        ' H1 is never reassigned, so the "H1" variable is 13 for every order code.
        Dim H1 As Double = 13

        Dim MA As String
        Dim MB As String
        Dim LA As String
        Dim LB As String
        Dim SA As String
        Dim Steuerung As String
        Dim VL400, VL500, VL600, VL625, VL680, m1, j1 As Double
        ' ENTL_M is constant and is emitted under the name "U". The local U is emitted as "G1"
        ' instead.
        Dim ENTL_M As Double = 135

        'INIT Variables
        'OC
        MA = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        'BZ
        MB = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        'LA
        LA = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        'LB
        LB = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        'SA
        SA = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        'Steuerung
        Steuerung = ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation
        'AU
        etAnsteuerung = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        'FSZ
        F = ordercode.GetPart("06").GetOption("01").CurrentSignature.GetValue(Of Double)()
        'VD
        VD = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation


        ' The size ladder is keyed on MA and accepts both the bare width and the suffixed form,
        ' such as "400" or "400x16". Each rung sets its fixed dimensions first, then U, H and iDx
        ' from MB, LA, LB (and VD for larger sizes), then F, E, K and Q from Steuerung.
        If MA = "400x16" Or MA = "400" Then
            m1 = 371
            j1 = 270
            etBreite = 465
            AR = 400.5
            ' NVDW is 16 here and 24 for 500 to 680, unless a suffix variant raises it (625x48
            ' gives 32, 680x54 gives 38, 825 gives 48). In every rung, VDW2 is 0 exactly when L2
            ' is 0.
            NVDW = 16
            L = 330
            S = 401
            ASR = 418
            L1 = 101.7
            L2 = 0
            VDW2 = 0
            D2 = 350
            VD2 = 352
            ' The VL flags are cumulative. Each size sets its own flag and those of all smaller
            ' listed sizes to 1, so 400 sets only VL400 while 680 and 825 set all five.
            VL400 = 1
            VL500 = 0
            VL600 = 0
            VL625 = 0
            VL680 = 0
            ' With MB "SC", U, H and iDx depend on LA. An LA outside A, M, empty, H, E, V and D
            ' assigns none of the three, leaving them at 0.
            If MB = "SC" Then


                ' In this group, LB picks one of three values with fixed gaps: CF/FT is 18 below
                ' G, and any other LB is 54 above G, for both U and H. For example, LB "G" gives U
                ' 317, H 87 and iDx 317 − 110 = 207.
                If LA = "A" Or LA = "M" Or LA = "" Then
                    If LB = "G" Then
                        U = 317
                        H = 87
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 299
                        H = 69
                    Else
                        U = 371
                        H = 141
                    End If
                    iDx = U - 110
                ElseIf LA = "H" Then
                    H = 42
                    If LB = "G" Then
                        U = 446
                    Else
                        U = 428
                    End If
                    iDx = U - 115
                ElseIf LA = "E" Then
                    If LB = "G" Then
                        U = 446
                    Else
                        U = 428
                    End If
                    iDx = U - 115
                ElseIf LA = "V" Then
                    If LB = "G" Then
                        U = 446
                    Else
                        U = 428
                    End If
                    iDx = U - 115
                ElseIf LA = "D" Then
                    If LB = "G" Then
                        U = 463
                    Else
                        U = 445
                    End If
                    iDx = U - 119
                End If
            ElseIf MB = "SR" Then
                If LB = "G" Then
                    U = 317
                ElseIf LB = "CF" Or LB = "FT" Then
                    U = 299
                Else
                    U = 371
                End If
                iDx = U - 50
            Else
                If LA = "" Or LA = "A" Then
                    If LB = "G" Then
                        U = 317
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 299
                    Else
                        U = 371
                    End If
                Else
                    If LB = "G" Then
                        U = 317
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 299
                    Else
                        U = 371
                    End If
                End If
            End If

            ' Here the K chosen for "ED" (398) is the E used otherwise, and F is 10 with "ED" and
            ' 15 without. Any F read from the order code is overwritten at this point.
            If Steuerung = "ED" Then
                F = 10
                E = 370 + 18
                K = 380 + 18
            Else
                F = 15
                E = 380 + 18
                K = 347 + 18
            End If
            ' Within each size rung Q is a copy of K, and the two are emitted separately as "Q"
            ' and "K".
            Q = K
        ElseIf MA = "500x24" Or MA = "500" Then
            m1 = 461
            j1 = 360
            etBreite = 555
            AR = 490.5
            NVDW = 24
            L = 420
            S = 491
            ASR = 508
            L1 = 101.7
            L2 = 0
            VDW2 = 0
            D2 = 450
            VD2 = 440
            VL400 = 1
            VL500 = 1
            VL600 = 0
            VL625 = 0
            VL680 = 0
            If MB = "SC" Then
                If LA = "A" Or LA = "M" Or LA = "" Then
                    If LB = "G" Then
                        U = 312
                        H = 82
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 294
                        H = 64
                    Else
                        U = 366
                        H = 136
                    End If
                    ' For example, LB "FT" gives U 294, H 64 and iDx 294 − 110 = 184.
                    iDx = U - 110
                ElseIf LA = "H" Then
                    H = 37
                    If LB = "G" Then
                        U = 441
                    Else
                        U = 423
                    End If
                    iDx = U - 115
                ElseIf LA = "E" Then
                    If LB = "G" Then
                        U = 441
                    Else
                        U = 423
                    End If
                    iDx = U - 115
                ElseIf LA = "V" Then
                    If LB = "G" Then
                        U = 441
                    Else
                        U = 423
                    End If
                    iDx = U - 115
                ElseIf LA = "D" Then
                    ' Unlike the H, E and V arms, which keep an 18 gap, LA "D" with an LB other
                    ' than "G" gives 441, which is 17 below the "G" value of 458.
                    If LB = "G" Then
                        U = 458
                    Else
                        U = 441
                    End If
                    iDx = U - 119
                End If
            ElseIf MB = "SR" Then
                If LB = "G" Then
                    U = 312
                ElseIf LB = "CF" Or LB = "FT" Then
                    U = 294
                Else
                    U = 366
                End If
                ' For example, LB "G" gives iDx 312 − 50 = 262.
                iDx = U - 50
            Else
                If LA = "" Or LA = "A" Then
                    If LB = "G" Then
                        U = 312
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 294
                    Else
                        U = 366
                    End If
                Else
                    If LB = "G" Then
                        U = 312
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 294
                    Else
                        U = 366
                    End If
                End If
            End If


            ' As in the 400 rung, the "ED" K (498) reappears as the non-ED E; F is 15 with "ED"
            ' and 20 without.
            If Steuerung = "ED" Then
                F = 15
                E = 470 + 18
                K = 480 + 18
            Else
                F = 20
                E = 480 + 18
                K = 437 + 18
            End If
            Q = K
        Else
            ' From 600 on, VD also shapes U and iDx in the SC group, and each further size adds
            ' one more level of nested Else.
            If MA = "600x24" Or MA = "600" Then
                m1 = 561
                j1 = 460
                ASR = 608
                etBreite = 655
                AR = 590.5
                NVDW = 24
                L = 520
                S = 591
                L1 = 101.7
                L2 = 0
                VDW2 = 0
                D2 = 538
                VL400 = 1
                VL500 = 1
                VL600 = 1
                VL625 = 0
                VL680 = 0
                VD2 = 546
                If MB = "SC" Then
                    If LA = "A" Or LA = "M" Or LA = "" Then
                        ' VD is compared as its whole presentation text. The "D" output at the
                        ' end, by contrast, parses only the part before any "x".
                        If VD = "248" Then
                            If LB = "G" Then
                                U = 362
                                H = 82
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 344
                                H = 64
                            Else
                                U = 416
                                H = 136
                            End If
                            ' For example, VD "248" with LB "G" gives U 362, H 82 and iDx 362 −
                            ' 135 = 227. VD "313" raises U by 65 and the offset to 167.
                            iDx = U - 135
                        ElseIf VD = "313" Then
                            If LB = "G" Then
                                U = 427
                                H = 82
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 409
                                H = 64
                            Else
                                U = 481
                                H = 136
                            End If
                            iDx = U - 167
                        Else
                            If LB = "G" Then
                                U = 312
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 294
                            Else
                                U = 366
                            End If
                            iDx = U - 110
                        End If
                    ElseIf LA = "H" Then
                        H = 37
                        If LB = "G" Then
                            U = 441
                        Else
                            U = 423
                        End If
                        iDx = U - 115
                    ElseIf LA = "E" Then
                        If LB = "G" Then
                            U = 441
                        Else
                            U = 423
                        End If
                        iDx = U - 115
                    ElseIf LA = "V" Then
                        If LB = "G" Then
                            U = 491
                        Else
                            U = 473
                        End If
                        ' From 600 on, LA "V" departs from "E": U is 50 higher and the offset is
                        ' 140 instead of 115.
                        iDx = U - 140
                    ElseIf LA = "D" Then
                        ' LA "D" splits on VD again, using offsets 144 for "248", 177 for "313"
                        ' and 119 for any other VD.
                        If VD = "248" Then
                            If LB = "G" Then
                                U = 508
                            Else
                                U = 491
                            End If
                            iDx = U - 144
                        ElseIf VD = "313" Then
                            If LB = "G" Then
                                U = 573
                            Else
                                U = 556
                            End If
                            iDx = U - 177
                        Else
                            If LB = "G" Then
                                U = 458
                            Else
                                U = 441
                            End If
                            iDx = U - 119
                        End If
                    End If
                ElseIf MB = "SR" Then
                    If LB = "G" Then
                        U = 312
                    ElseIf LB = "CF" Or LB = "FT" Then
                        U = 294
                    Else
                        U = 366
                    End If
                    ' The SR branch keeps the shape it has for smaller sizes: LA and VD are
                    ' ignored, iDx is U − 50 and H stays 0.
                    iDx = U - 50
                Else
                    If LA = "" Or LA = "A" Then
                        If LB = "G" Then
                            U = 312
                        ElseIf LB = "CF" Or LB = "FT" Then
                            U = 294
                        Else
                            U = 366
                        End If
                    Else
                        ' In the fallback MB group, a non-A LA with VD "313" raises U by 50 over
                        ' the plain values (312 becomes 362 for LB "G"). VD "248" has no such
                        ' effect here.
                        If VD = "313" Then
                            If LB = "G" Then
                                U = 362
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 344
                            Else
                                U = 416
                            End If
                        Else
                            If LB = "G" Then
                                U = 312
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 294
                            Else
                                U = 366
                            End If
                        End If
                    End If
                End If


                ' The "ED" K of 598 again equals the non-ED E; F is 15 with "ED" and 20 without.
                If Steuerung = "ED" Then
                    F = 15
                    E = 570 + 18
                    K = 580 + 18
                Else
                    F = 20
                    E = 580 + 18
                    K = 537 + 18
                End If
                Q = K
            Else
                ' The 625 rung covers three MA strings. Only "625x48" changes NVDW, VDW2 and L2;
                ' the rest of the rung is shared.
                If MA = "625x24" Or MA = "625x48" Or MA = "625" Then
                    If MA = "625x48" Then
                        NVDW = 32
                        VDW2 = 16
                        L2 = 101.7
                    Else
                        NVDW = 24
                        VDW2 = 0
                        L2 = 0
                    End If
                    m1 = 601
                    j1 = 500
                    etBreite = 695
                    AR = 630.5
                    L = 560
                    S = 631
                    ASR = 648
                    L1 = 101.7
                    D2 = 538
                    VL400 = 1
                    VL500 = 1
                    VL600 = 1
                    VL625 = 1
                    VL680 = 0
                    VD2 = 546
                    ' Every U in this rung is 5 above the matching 600 value (for example 367
                    ' versus 362). Unlike 600, H is set in each A/M/empty arm, including the VD
                    ' fallback, where it is 87, 69 or 141.
                    If MB = "SC" Then
                        If LA = "A" Or LA = "M" Or LA = "" Then
                            If VD = "248" Then
                                If LB = "G" Then
                                    U = 367
                                    H = 87
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 349
                                    H = 69
                                Else
                                    U = 421
                                    H = 141
                                End If
                                iDx = U - 135
                            ElseIf VD = "313" Then
                                If LB = "G" Then
                                    U = 432
                                    H = 87
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 414
                                    H = 69
                                Else
                                    U = 486
                                    H = 141
                                End If
                                iDx = U - 167
                            Else
                                If LB = "G" Then
                                    U = 317
                                    H = 87
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 299
                                    H = 69
                                Else
                                    U = 371
                                    H = 141
                                End If
                                iDx = U - 110
                            End If
                        ElseIf LA = "H" Then
                            ' For LA "H", H here is 42, which is 5 above the 37 used by the 500
                            ' and 600 rungs.
                            H = 42
                            If LB = "G" Then
                                U = 446
                            Else
                                U = 428
                            End If
                            iDx = U - 115
                        ElseIf LA = "E" Then
                            If LB = "G" Then
                                U = 446
                            Else
                                U = 428
                            End If
                            iDx = U - 115
                        ElseIf LA = "V" Then
                            If LB = "G" Then
                                U = 496
                            Else
                                U = 478
                            End If
                            iDx = U - 140
                        ElseIf LA = "D" Then
                            If VD = "248" Then
                                If LB = "G" Then
                                    U = 513
                                Else
                                    U = 496
                                End If
                                iDx = U - 144
                            ElseIf VD = "313" Then
                                If LB = "G" Then
                                    U = 578
                                Else
                                    U = 561
                                End If
                                iDx = U - 177
                            Else
                                If LB = "G" Then
                                    U = 463
                                Else
                                    U = 446
                                End If
                                iDx = U - 119
                            End If
                        End If
                    ElseIf MB = "SR" Then
                        If LB = "G" Then
                            U = 317
                        ElseIf LB = "CF" Or LB = "FT" Then
                            U = 299
                        Else
                            U = 371
                        End If
                        iDx = U - 50
                    Else
                        If LA = "" Or LA = "A" Then
                            If LB = "G" Then
                                U = 317
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 299
                            Else
                                U = 371
                            End If
                        Else
                            If VD = "313" Then
                                If LB = "G" Then
                                    U = 367
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 349
                                Else
                                    U = 421
                                End If
                            Else
                                If LB = "G" Then
                                    U = 317
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 299
                                Else
                                    U = 371
                                End If
                            End If
                        End If
                    End If

                    ' Here E for "ED" is a plain 618, and the constants add 10 rather than 18. The
                    ' non-ED E of 623 again equals the "ED" K; F is 10 with "ED" and 12 without.
                    If Steuerung = "ED" Then
                        F = 10
                        E = 618
                        K = 613 + 10
                    Else
                        F = 12
                        E = 613 + 10
                        K = 585 + 10
                    End If
                    Q = K
                Else
                    ' Only "680x54" changes NVDW, VDW2 and L2 within this rung.
                    If MA = "680x24" Or MA = "680x54" Or MA = "680" Then
                        If MA = "680x54" Then
                            NVDW = 38
                            VDW2 = 16
                            L2 = 101.7
                        Else
                            NVDW = 24
                            VDW2 = 0
                            L2 = 0
                        End If
                        m1 = 636
                        ' H is preset to 37 before the MB ladder. Every path that does not assign
                        ' H (SR, the fallback MB group, LA E/V/D and the VD fallback under
                        ' A/M/empty) therefore reports 37 instead of 0.
                        H = 37
                        j1 = 536
                        etBreite = 730
                        AR = 666
                        L = 595
                        S = 666
                        ASR = 683
                        L1 = 101.7
                        D2 = 538
                        VL400 = 1
                        VL500 = 1
                        VL600 = 1
                        VL625 = 1
                        VL680 = 1
                        VD2 = 546
                        ' The U values and iDx offsets chosen here repeat the 600 rung's for most
                        ' combinations. The rung differs mainly in the fixed dimensions above and
                        ' in H's preset.
                        If MB = "SC" Then
                            If LA = "A" Or LA = "M" Or LA = "" Then
                                If VD = "248" Then
                                    If LB = "G" Then
                                        U = 362
                                        H = 82
                                    ElseIf LB = "CF" Or LB = "FT" Then
                                        U = 344
                                        H = 64
                                    Else
                                        U = 416
                                        H = 136
                                    End If
                                    iDx = U - 135
                                ElseIf VD = "313" Then
                                    If LB = "G" Then
                                        U = 427
                                        H = 82
                                    ElseIf LB = "CF" Or LB = "FT" Then
                                        U = 409
                                        H = 64
                                    Else
                                        U = 481
                                        H = 136
                                    End If
                                    iDx = U - 167
                                Else
                                    If LB = "G" Then
                                        U = 312
                                    ElseIf LB = "CF" Or LB = "FT" Then
                                        U = 294
                                    Else
                                        U = 366
                                    End If
                                    iDx = U - 110
                                End If
                            ElseIf LA = "H" Then
                                H = 37
                                If LB = "G" Then
                                    U = 441
                                Else
                                    U = 423
                                End If
                                iDx = U - 115
                            ElseIf LA = "E" Then
                                If LB = "G" Then
                                    U = 441
                                Else
                                    U = 423
                                End If
                                iDx = U - 115
                            ElseIf LA = "V" Then
                                If LB = "G" Then
                                    U = 491
                                Else
                                    U = 473
                                End If
                                iDx = U - 140
                            ElseIf LA = "D" Then
                                If VD = "248" Then
                                    If LB = "G" Then
                                        U = 508
                                    Else
                                        U = 491
                                    End If
                                    iDx = U - 144
                                ElseIf VD = "313" Then
                                    If LB = "G" Then
                                        U = 572
                                    Else
                                        U = 556
                                    End If
                                    iDx = U - 177
                                Else
                                    If LB = "G" Then
                                        U = 458
                                    Else
                                        U = 441
                                    End If
                                    iDx = U - 119
                                End If
                            End If
                        ElseIf MB = "SR" Then
                            If LB = "G" Then
                                U = 312
                            ElseIf LB = "CF" Or LB = "FT" Then
                                U = 294
                            Else
                                U = 366
                            End If
                            iDx = U - 50
                        Else
                            If LA = "" Or LA = "A" Then
                                If LB = "G" Then
                                    U = 312
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 294
                                Else
                                    U = 366
                                End If
                            Else
                                If VD = "313" Then
                                    If LB = "G" Then
                                        U = 362
                                    ElseIf LB = "CF" Or LB = "FT" Then
                                        U = 344
                                    Else
                                        U = 416
                                    End If
                                Else
                                    If LB = "G" Then
                                        U = 312
                                    ElseIf LB = "CF" Or LB = "FT" Then
                                        U = 294
                                    Else
                                        U = 366
                                    End If
                                End If
                            End If
                        End If


                        ' Both E and K are plain numbers here. The non-ED E of 676 equals the "ED"
                        ' K; F is 15 with "ED" and 21 without.
                        If Steuerung = "ED" Then
                            F = 15
                            E = 663
                            K = 676
                        Else
                            F = 21
                            E = 676
                            K = 630
                        End If
                        Q = K
                    Else
                        ' 825 is the last rung: an MA matching none of the strings skips the whole
                        ' block. This rung has no suffix variant, and unlike the other rungs it
                        ' sets L1 and L2 to 156.4.
                        If MA = "825x72" Or MA = "825" Then
                            NVDW = 48
                            m1 = 788
                            ' As for 680, H is preset to 37, so branches that do not set H report
                            ' 37.
                            H = 37
                            j1 = 688
                            etBreite = 882
                            AR = 818
                            L = 748
                            S = 818
                            ASR = 835
                            L1 = 156.4
                            L2 = 156.4
                            VDW2 = 24
                            D2 = 538
                            VL400 = 1
                            VL500 = 1
                            VL600 = 1
                            VL625 = 1
                            VL680 = 1
                            VD2 = 773
                            If MB = "SC" Then
                                If LA = "A" Or LA = "M" Or LA = "" Then
                                    If VD = "248" Then
                                        If LB = "G" Then
                                            U = 362
                                            H = 82
                                        ElseIf LB = "CF" Or LB = "FT" Then
                                            U = 344
                                            H = 64
                                        Else
                                            U = 416
                                            H = 136
                                        End If
                                        iDx = U - 135
                                    ElseIf VD = "313" Then
                                        If LB = "G" Then
                                            U = 427
                                            H = 82
                                        ElseIf LB = "CF" Or LB = "FT" Then
                                            U = 409
                                            H = 64
                                        Else
                                            U = 481
                                            H = 136
                                        End If
                                        iDx = U - 167
                                    Else
                                        If LB = "G" Then
                                            U = 312
                                        ElseIf LB = "CF" Or LB = "FT" Then
                                            U = 294
                                        Else
                                            U = 366
                                        End If
                                        iDx = U - 110
                                    End If
                                ElseIf LA = "H" Then
                                    H = 37
                                    If LB = "G" Then
                                        U = 441
                                    Else
                                        U = 423
                                    End If
                                    iDx = U - 115
                                ElseIf LA = "E" Then
                                    If LB = "G" Then
                                        U = 441
                                    Else
                                        U = 423
                                    End If
                                    iDx = U - 115
                                ElseIf LA = "V" Then
                                    If LB = "G" Then
                                        U = 491
                                    Else
                                        U = 473
                                    End If
                                    iDx = U - 140
                                ElseIf LA = "D" Then
                                    If VD = "248" Then
                                        If LB = "G" Then
                                            U = 508
                                        Else
                                            U = 491
                                        End If
                                        iDx = U - 144
                                    ElseIf VD = "313" Then
                                        If LB = "G" Then
                                            U = 572
                                        Else
                                            U = 556
                                        End If
                                        iDx = U - 177
                                    Else
                                        If LB = "G" Then
                                            U = 458
                                        Else
                                            U = 441
                                        End If
                                        iDx = U - 119
                                    End If
                                End If
                            ElseIf MB = "SR" Then
                                If LB = "G" Then
                                    U = 312
                                ElseIf LB = "CF" Or LB = "FT" Then
                                    U = 294
                                Else
                                    U = 366
                                End If
                                ' SR uses offset 53 in this rung rather than 50. For example, LB
                                ' "G" gives iDx 312 − 53 = 259.
                                iDx = U - 53
                            Else
                                If LA = "" Or LA = "A" Then
                                    If LB = "G" Then
                                        U = 312
                                    ElseIf LB = "CF" Or LB = "FT" Then
                                        U = 294
                                    Else
                                        U = 366
                                    End If
                                Else
                                    If VD = "313" Then
                                        If LB = "G" Then
                                            U = 362
                                        ElseIf LB = "CF" Or LB = "FT" Then
                                            U = 344
                                        Else
                                            U = 416
                                        End If
                                    Else
                                        If LB = "G" Then
                                            U = 312
                                        ElseIf LB = "CF" Or LB = "FT" Then
                                            U = 294
                                        Else
                                            U = 366
                                        End If
                                    End If
                                End If
                            End If


                            ' Without "ED" E takes the K of "ED", as in every other size; no K or
                            ' F is given, so K and Q stay 0 and F keeps the order's value.
                            If Steuerung = "ED" Then
                                F = 15
                                E = 815
                                K = 825
                            Else
                                E = 825
                            End If
                            Q = K
                        End If
                    End If
                End If
            End If
        End If
        ' "T" sets only SOE, "S" sets SOA and SWD, and any other SA, empty included, sets only
        ' ZWD.
        If SA = "T" Then
            SOA = 0
            SOE = 1
            SWD = 0
            ZWD = 0
        ElseIf SA = "S" Then
            SOA = 1
            SOE = 0
            SWD = 1
            ZWD = 0
        Else
            SOA = 0
            SOE = 0
            SWD = 0
            ZWD = 1
        End If

        ' CMIN and CMAX use the same three-way LB split as U. The window is 85 wide in every case,
        ' and CMIN's values (33 and 105 around 51) follow U's −18 and +54 gaps.
        If LB = "G" Then
            CMIN = 51
            CMAX = 136
        ElseIf LB = "CF" Or LB = "FT" Then
            CMIN = 33
            CMAX = 118
        Else
            CMIN = 105
            CMAX = 190
        End If

        ' Only the exact presentation "SPC" selects "RAL 9010"; every other value, empty included,
        ' gives "STAHLMATT".
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            etFarbe1 = "RAL 9010"
        Else
            etFarbe1 = "STAHLMATT"
        End If
        etFarbe3 = "RAL 9010"

        ' This runs after the size ladder, so the +40 lands on whichever values were chosen,
        ' including values left at 0 (for example, U 317 becomes 357). "PCD" and "DLQL" are
        ' distinct from the "DLQ" tested for HOFF below.
        If etAnsteuerung = "PCD" Or etAnsteuerung = "DLQL" Then
            U = U + 40
            H = H + 40
            iDx = iDx + 40
        End If

        ' With "ED", HOFF is 8 by default, 0 for "AIRNAMIC" and 13 for "DLQ" or "ADLQ". Without
        ' "ED" it is 0 whatever the etAnsteuerung value.
        If Steuerung = "ED" Then
            HOFF = 8
            If etAnsteuerung = "AIRNAMIC" Then
                HOFF = 0
            ElseIf etAnsteuerung = "DLQ" Or etAnsteuerung = "ADLQ" Then
                HOFF = 13
            End If
        Else
            HOFF = 0
        End If

        ' This comes after the Steuerung switch, so it zeroes F for every size. For the three
        ' listed MA strings only, it also replaces E with m1 + 3 (for 600x24, 561 + 3 = 564). The
        ' bare "600" and "625" do not match.
        If etAnsteuerung = "AIRNAMIC" Then
            If MA = "600x24" Or MA = "625x24" Or MA = "625x48" Then
                E = m1 + 3
            End If
            F = 0
        End If

        ' LLE is constant, so "LLE" is 1 for every order code.
        LLE = 1

        Dim hilfD As Double = VD.Split("x"c)(0).ToDouble



        ' Output names do not all match the locals. "G1" is U, "M" is m1, "J" is E, "U" is ENTL_M,
        ' "S" is H, "G" is iDx, "A" is j1, "E" is S, "N" is AR and "I" is VDW2. Check this mapping
        ' before renaming either side.
        _return.AddVariable("VL400", VL400)
        _return.AddVariable("VL500", VL500)
        _return.AddVariable("VL600", VL600)
        _return.AddVariable("VL625", VL625)
        _return.AddVariable("VL680", VL680)
        _return.AddVariable("D", hilfD) 'Durchmesser
        _return.AddVariable("HOFF", HOFF)
        _return.AddVariable("H1", H1)
        _return.AddVariable("G1", U)
        _return.AddVariable("ASR", ASR)
        _return.AddVariable("M", m1)
        _return.AddVariable("J", E)
        _return.AddVariable("F", F)
        _return.AddVariable("U", ENTL_M)
        _return.AddVariable("S", H)
        _return.AddVariable("G", iDx)
        _return.AddVariable("A", j1)
        _return.AddVariable("E", S)
        _return.AddVariable("Q", Q)
        _return.AddVariable("K", K)
        _return.AddVariable("L", L)
        _return.AddVariable("D2", D2)
        _return.AddVariable("LLE", LLE)
        _return.AddVariable("L1", L1)
        _return.AddVariable("L2", L2)
        _return.AddVariable("I", VDW2)
        _return.AddVariable("N", AR)
        _return.AddVariable("CMIN", CMIN)
        _return.AddVariable("CMAX", CMAX)
        ' "SOA" receives SOE and "SD" receives SOA. With SA "T", "SOA" is 1 and "SD" is 0; with SA
        ' "S" it is the reverse, and "SWD" is also 1.
        _return.AddVariable("SOA", SOE)
        _return.AddVariable("ZWD", ZWD)
        _return.AddVariable("SWD", SWD)
        _return.AddVariable("SD", SOA)
        _return.AddVariable("NVDW", NVDW)
        ' "D2_VDW" carries VD2, which ranges from 352 to 773 across the sizes, while "D2" carries
        ' D2.
        _return.AddVariable("D2_VDW", VD2)
        ' FARBE1 and FARBE3 are added as plain colours. FARBE2 is added through AddColorShaded
        ' from etFarbe3's value, so it is "RAL 9010" for every order code.
        _return.AddColor("FARBE1", etFarbe1.ToString)
        _return.AddColor("FARBE3", etFarbe3.ToString)
        _return.AddColorShaded("FARBE2", etFarbe3.ToString)
        Return _return
    End Function

End Class
