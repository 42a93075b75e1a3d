' Computes a set of named numeric variables and colours for a VdiVariableData from the option
' choices in an IOrderCode. The frame-size string BAUFORM selects a block of fixed dimensions, and
' nested branches on BESCHC, BESCHD, BESCHF and TDN pick G1, G, S and G2. After that, FFD and AH
' drive a section count (OA) and a spacing (OX), and BT and KB give XX. The order matters: the
' size block must run first, because XX, ML and OX read the BT and AH it assigns. Everything is
' held in locals, so each call starts from zero and shares no state with other calls.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

#Region "TFC - Turbofire NE"
    ''' <summary>
    ''' Each call builds and returns a new VdiVariableData. The chained
    ''' GetPart/GetOption/CurrentSignature calls below are dereferenced directly, so the order code
    ''' is expected to carry parts 01, 02, 05 and 06 with the options read here.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TFC_NE(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        ' Doubles that no branch assigns keep their default of 0 and are written out as 0. For
        ' example, G2 is only set on the BESCHD = "D" paths, and S is only set on some paths.
        Dim BT, FFD, A1, A2, RR, BW, U, V, B, AH, AY, AZ, AA, W, KVDW, NVDW, AAD, ZK, AD, ASR, BR, D2_VDW As Double
        Dim AASR, RA, FINS, VLE As Double
        Dim ED As String
        Dim T1, T2, T3, T4 As Double
        Dim G, G1, G2, S, KB As Double
        Dim SOA, SWD, ZWD, CMIN, CMAX, OP6, OP7, OP8, OP9 As Double
        Dim AX, TB, T, FK, NTWB, NTEB, XX, OA, OX, UG, ML, MR As Double
        Dim SD As Integer
        Dim FC1 As String = ""
        Dim FTolNOM As String = ""
        Dim FC2 As String = ""
        Dim TFBSK As Double = 0
        'apply here the variables logic

        'Body
        AY = 135

        ' BAUFORM picks the size block, and both the suffixed and the bare forms are accepted
        ' (e.g. "400x16" and "400"). A value that no block matches leaves BT, AH, G1 and the other
        ' dimensions at 0, so XX becomes -3 + 2*KB and OX becomes 0.
        Dim BAUFORM As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim BESCHC As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim BESCHD As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim BESCHF As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        Dim BESCHI As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim BESCHN As String = ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation
        Dim BESCHK As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        ' KB is read as a Double rather than as a presentation string. It feeds XX and is written
        ' out unchanged as "F".
        KB = ordercode.GetPart("06").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' TDN sets FFD below, and in the 600, 625, 680 and 825 blocks it also splits the SC and
        ' other branches into "248", "313" and remaining cases.
        Dim TDN As String = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation

        ' Pairs such as "158"/"160" collapse to one FFD. Any value not listed, including an empty
        ' string, falls to 148. Example: TDN "200" gives FFD 198, which later sets OP6 and OP7 and
        ' makes OA 7.
        Select Case TDN
            Case "125"
                ' 123 is below every section threshold, so for TDN "125" all OP flags stay 0 and
                ' OA starts at 5.
                FFD = 123
            Case "158", "160"
                FFD = 158
            Case "198", "200"
                FFD = 198
            Case "248", "250"
                FFD = 248
            Case "313"
                FFD = 313
            Case Else
                FFD = 148
        End Select
        ' Each size block assigns the same group of constants (BT, ED, AD, ASR, BR, KVDW, RA, ZK,
        ' RR, D2_VDW) before choosing G1/G/S. BESCHC "SC" sets G1, S and G by BESCHD. "SR" sets G1
        ' and G = G1 - 50 and leaves S alone. Any other BESCHC sets only G1, so G stays 0.
        If BAUFORM = "400x16" Or BAUFORM = "400" Then 'SC, SR, SO


            'ORIGINAL LINE
            BT = 371
            ED = CStr(465)
            AD = 16
            ASR = 401
            BR = 418
            KVDW = 101.7
            ' In this block RA and ZK are 0, and they are written out as "L2" and "I".
            RA = 0
            ZK = 0
            RR = 350
            D2_VDW = 352
            If BESCHC = "SC" Then
                ' An empty BESCHD is treated like "A" and "M". Example: BESCHF "G" gives G1 317, S
                ' 87, G 207.
                If BESCHD = "A" Or BESCHD = "M" Or BESCHD = "" Then
                    If BESCHF = "G" Then
                        G1 = 317
                        S = 87
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 299
                        S = 69
                    Else
                        G1 = 371
                        S = 141
                    End If
                    G = G1 - 110
                ElseIf BESCHD = "H" Then
                    S = 42
                    If BESCHF = "G" Then
                        G1 = 446
                    Else
                        G1 = 428
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "E" Then
                    If BESCHF = "G" Then
                        G1 = 446
                    Else
                        G1 = 428
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "V" Then
                    If BESCHF = "G" Then
                        G1 = 446
                    Else
                        G1 = 428
                    End If
                    G = G1 - 115

                ElseIf BESCHD = "D" Then
                    ' The D path is the only one that sets G2. Example: BESCHF "G" gives G1 463,
                    ' G2 216, G 344, while any other finish gives 445, 198 and 326.
                    If BESCHF = "G" Then
                        G1 = 463
                        G2 = 216
                    Else
                        G1 = 445
                        G2 = 198
                    End If
                    G = G1 - 119
                End If
            ElseIf BESCHC = "SR" Then 'done
                ' For SR the finish still picks G1 in the 317/299/371 pattern. G is G1 - 50, e.g.
                ' 317 - 50 = 267, and S is left at 0.
                If BESCHF = "G" Then
                    G1 = 317
                ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                    G1 = 299
                Else
                    G1 = 371
                End If
                G = G1 - 50
            Else
                ' Both inner branches assign the same G1 values, so for a BESCHC other than SC or
                ' SR, BESCHD does not change the result. G and S stay 0.
                If BESCHD = "" Or BESCHD = "A" Then
                    If BESCHF = "G" Then
                        G1 = 317
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 299
                    Else
                        G1 = 371
                    End If
                Else
                    If BESCHF = "G" Then
                        G1 = 317
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 299
                    Else
                        G1 = 371
                    End If
                End If
            End If


            ' BESCHN "ED" raises AH. ML copies AH and is written out as "Q", and AH is also the
            ' numerator of the section spacing OX.
            If BESCHN = "ED" Then
                AH = 398
            Else
                AH = 365
            End If

            ML = AH

        ElseIf BAUFORM = "500x24" Or BAUFORM = "500" Then 'SC, SR, SO
            'ORIGINAL LINE
            BT = 461
            ED = CStr(555)
            AD = 24
            ASR = 491
            BR = 508
            KVDW = 101.7
            RA = 0
            ZK = 0
            RR = 450
            D2_VDW = 440
            If BESCHC = "SC" Then
                If BESCHD = "A" Or BESCHD = "M" Or BESCHD = "" Then
                    If BESCHF = "G" Then
                        G1 = 312
                        S = 82
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 294
                        S = 64
                    Else
                        G1 = 366
                        S = 136
                    End If
                    G = G1 - 110

                ElseIf BESCHD = "H" Then
                    ' In this block H sets S to 37 instead of 42. E and V still leave S at 0.
                    S = 37
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "E" Then
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "V" Then
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "D" Then

                    If BESCHF = "G" Then
                        ' For D with finish "G": G1 458, G2 211, G = 458 - 119 = 339.
                        G1 = 458
                        G2 = 211
                    Else
                        G1 = 441
                        G2 = 193
                    End If
                    G = G1 - 119
                End If
            ElseIf BESCHC = "SR" Then 'done
                If BESCHF = "G" Then
                    G1 = 312
                ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                    G1 = 294
                Else
                    G1 = 366
                End If
                ' G = G1 - 50 as in the 400 block. Example: BESCHF "CF" gives 294 - 50 = 244.
                G = G1 - 50
            Else
                If BESCHD = "" Or BESCHD = "A" Then
                    If BESCHF = "G" Then
                        G1 = 312
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 294
                    Else
                        G1 = 366
                    End If
                Else
                    If BESCHF = "G" Then
                        G1 = 312
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 294
                    Else
                        G1 = 366
                    End If
                End If
            End If


            ' AH is 498 with ED and 455 without. ML mirrors it.
            If BESCHN = "ED" Then
                AH = 498
            Else
                AH = 455
            End If

            ML = AH

        ElseIf BAUFORM = "600x24" Or BAUFORM = "600" Then
            'TSY LINE
            BT = 561
            BR = 608
            ED = CStr(655)
            AD = 24
            ASR = 591
            KVDW = 101.7
            RA = 0
            ZK = 0
            RR = 538
            D2_VDW = 546
            If BESCHC = "SC" Then
                If BESCHD = "A" Or BESCHD = "M" Or BESCHD = "" Then
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 362
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 344
                            S = 64
                        Else
                            G1 = 416
                            S = 136
                        End If
                        G = G1 - 135
                    ElseIf TDN = "313" Then
                        ' Example: TDN "313", BESCHF "CF" gives G1 409, S 64, G = 409 - 167 = 242.
                        If BESCHF = "G" Then
                            G1 = 427
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 409
                            S = 64
                        Else
                            G1 = 481
                            S = 136
                        End If
                        G = G1 - 167
                    Else
                        ' For TDN values other than 248 and 313 (e.g. "198"), G1 and S match the
                        ' 500 block and G = G1 - 110.
                        If BESCHF = "G" Then
                            G1 = 312
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If
                        G = G1 - 110
                    End If
                ElseIf BESCHD = "H" Then
                    S = 37
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "E" Then
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "V" Then
                    ' V is no longer the same as H/E here. It uses 491/473 and G = G1 - 140, e.g.
                    ' 491 - 140 = 351.
                    If BESCHF = "G" Then
                        G1 = 491
                    Else
                        G1 = 473
                    End If
                    G = G1 - 140

                ElseIf BESCHD = "D" Then
                    ' D splits again on TDN. G2 depends only on the finish (211 or 193), while G1
                    ' and the subtracted offset (144, 177 or 119) depend on TDN.
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 508
                            G2 = 211
                        Else
                            G1 = 491
                            G2 = 193
                        End If
                        G = G1 - 144
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 573
                            G2 = 211
                        Else
                            G1 = 556
                            G2 = 193
                        End If
                        G = G1 - 177
                    Else
                        If BESCHF = "G" Then
                            G1 = 458
                            G2 = 211
                        Else
                            G1 = 441
                            G2 = 193
                        End If
                        G = G1 - 119

                    End If

                End If
            ElseIf BESCHC = "SR" Then 'done
                If BESCHF = "G" Then
                    G1 = 312
                ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                    G1 = 294
                Else
                    G1 = 366
                End If
                G = G1 - 50
            Else
                If BESCHD = "" Or BESCHD = "A" Then
                    If BESCHF = "G" Then
                        G1 = 312
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 294
                    Else
                        G1 = 366
                    End If
                Else
                    ' For a BESCHC other than SC/SR and a BESCHD other than ""/A, TDN "313" gives
                    ' the higher 362/344/416 set of G1. Every other TDN keeps 312/294/366.
                    If TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 362
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 344
                        Else
                            G1 = 416
                        End If
                    Else
                        If BESCHF = "G" Then
                            G1 = 312
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If
                    End If

                End If
            End If


            ' AH is 598 with ED and 555 without.
            If BESCHN = "ED" Then
                AH = 598
            Else
                AH = 555
            End If

            ML = AH
        ElseIf BAUFORM = "625x24" Or BAUFORM = "625x48" Or BAUFORM = "625" Then
            'TSY LINE
            If BAUFORM = "625x48" Then
                AD = 32
                ZK = 16
                RA = 101.7
            Else
                AD = 24
                ZK = 0
                RA = 0
            End If
            ' BT, ED, ASR and BR are assigned after the AD/ZK/RA split and are the same for all
            ' three 625 forms.
            BT = 601
            ED = CStr(695)
            ASR = 631
            BR = 648
            KVDW = 101.7
            RR = 538
            D2_VDW = 546
            If BESCHC = "SC" Then
                If BESCHD = "A" Or BESCHD = "M" Or BESCHD = "" Then
                    ' The 625 G1 and S values are 5 above the matching 600 values (e.g. 367 vs
                    ' 362, S 87 vs 82), while the G offsets (135, 167, 110) stay the same.
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 367
                            S = 87
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 349
                            S = 69
                        Else
                            G1 = 421
                            S = 141
                        End If
                        G = G1 - 135
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 432
                            S = 87
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 414
                            S = 69
                        Else
                            G1 = 486
                            S = 141
                        End If
                        G = G1 - 167
                    Else
                        If BESCHF = "G" Then
                            G1 = 317
                            S = 87
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 299
                            S = 69
                        Else
                            G1 = 371
                            S = 141
                        End If
                        G = G1 - 110
                    End If
                ElseIf BESCHD = "H" Then
                    ' As in the 400 block, H sets S to 42 in this block.
                    S = 42
                    If BESCHF = "G" Then
                        G1 = 446
                    Else
                        G1 = 428
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "E" Then
                    If BESCHF = "G" Then
                        G1 = 446
                    Else
                        G1 = 428
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "V" Then
                    If BESCHF = "G" Then
                        G1 = 496
                    Else
                        G1 = 478
                    End If
                    G = G1 - 140

                ElseIf BESCHD = "D" Then
                    ' Example: TDN "248", BESCHF "G" gives G1 513, G2 216, G = 513 - 144 = 369.
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 513
                            G2 = 216
                        Else
                            G1 = 496
                            G2 = 198
                        End If
                        G = G1 - 144
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 578
                            G2 = 216
                        Else
                            G1 = 561
                            G2 = 198
                        End If
                        G = G1 - 177
                    Else
                        If BESCHF = "G" Then
                            G1 = 463
                            G2 = 216
                        Else
                            G1 = 446
                            G2 = 198
                        End If
                        G = G1 - 119

                    End If

                End If
            ElseIf BESCHC = "SR" Then 'done
                If BESCHF = "G" Then
                    G1 = 317
                ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                    G1 = 299
                Else
                    G1 = 371
                End If
                G = G1 - 50
            Else
                If BESCHD = "" Or BESCHD = "A" Then
                    If BESCHF = "G" Then
                        G1 = 317
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 299
                    Else
                        G1 = 371
                    End If
                Else
                    ' TDN "313" gives the 367/349/421 G1 set. Other TDN values give 317/299/371.
                    If TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 367
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 349
                        Else
                            G1 = 421
                        End If
                    Else
                        If BESCHF = "G" Then
                            G1 = 317
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 299
                        Else
                            G1 = 371
                        End If
                    End If

                End If
            End If


            ' AH is 623 with ED and 595 without.
            If BESCHN = "ED" Then
                AH = 623
            Else
                AH = 595
            End If

            ML = AH

        ElseIf BAUFORM = "680x24" Or BAUFORM = "680x54" Or BAUFORM = "680" Then

            ''TSY LINE
            If BAUFORM = "680x54" Then
                ' Only "680x54" sets AD 38, ZK 16 and RA 101.7. The other 680 forms use AD 24 with
                ' ZK and RA at 0.
                AD = 38
                ZK = 16
                RA = 101.7
            Else
                AD = 24
                ZK = 0
                RA = 0
            End If
            BT = 636
            ' S is preset to 37 for the whole 680 block. SC branches that assign S overwrite it,
            ' but SR, other BESCHC values and the SC E/V/D paths output 37.
            S = 37
            ED = CStr(730)
            ASR = 666
            BR = 683
            KVDW = 101.7
            RR = 538
            D2_VDW = 546
            If BESCHC = "SC" Then
                If BESCHD = "A" Or BESCHD = "M" Or BESCHD = "" Then
                    If TDN = "248" Then
                        ' The 680 SC values for TDN 248 and 313 match the 600 block, e.g. TDN
                        ' "248", BESCHF "G" gives G1 362, S 82, G 227.
                        If BESCHF = "G" Then
                            G1 = 362
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 344
                            S = 64
                        Else
                            G1 = 416
                            S = 136
                        End If
                        G = G1 - 135
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 427
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 409
                            S = 64
                        Else
                            G1 = 481
                            S = 136
                        End If
                        G = G1 - 167
                    Else
                        If BESCHF = "G" Then
                            G1 = 312
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 294
                            S = 64
                        Else
                            G1 = 366
                            S = 136
                        End If
                        G = G1 - 110
                    End If

                ElseIf BESCHD = "H" Then
                    S = 37
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "E" Then
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "V" Then
                    If BESCHF = "G" Then
                        G1 = 491
                    Else
                        G1 = 473
                    End If
                    G = G1 - 140

                ElseIf BESCHD = "D" Then
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 508
                            G2 = 211
                        Else
                            G1 = 491
                            G2 = 193
                        End If
                        G = G1 - 144
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            ' Here TDN "313" with finish "G" gives G1 572, so G = 572 - 177 = 395.
                            G1 = 572
                            G2 = 211
                        Else
                            G1 = 556
                            G2 = 193
                        End If
                        G = G1 - 177
                    Else
                        If BESCHF = "G" Then
                            G1 = 458
                            G2 = 211
                        Else
                            G1 = 441
                            G2 = 193
                        End If
                        G = G1 - 119

                    End If

                End If
            ElseIf BESCHC = "SR" Then 'done
                If BESCHF = "G" Then
                    G1 = 312
                ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                    G1 = 294
                Else
                    G1 = 366
                End If
                G = G1 - 50
            Else
                If BESCHD = "" Or BESCHD = "A" Then
                    If BESCHF = "G" Then
                        G1 = 312
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 294
                    Else
                        G1 = 366
                    End If
                Else
                    If TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 362
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 344
                        Else
                            G1 = 416
                        End If
                    Else
                        If BESCHF = "G" Then
                            G1 = 312
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If


                    End If

                End If
            End If


            ' AH is 676 with ED and 630 without.
            If BESCHN = "ED" Then
                AH = 676
            Else
                AH = 630
            End If

            ML = AH
        ElseIf BAUFORM = "825x72" Or BAUFORM = "825" Then 'Zargenbreiten: 825 x 72 SR, SC, SO

            ''TSY LINE
            AD = 48
            ' The 825 block has one form, so AD 48, ZK 24 and RA 156.4 are fixed. KVDW is also
            ' 156.4 here rather than 101.7, and S is again preset to 37.
            BT = 788
            S = 37
            ED = CStr(882)
            ASR = 818
            BR = 835
            KVDW = 156.4
            RA = 156.4
            ZK = 24
            RR = 538
            D2_VDW = 773
            If BESCHC = "SC" Then
                If BESCHD = "A" Or BESCHD = "M" Or BESCHD = "" Then
                    ' In this block only TDN "248" and "313" are handled for A/M/empty BESCHD. Any
                    ' other TDN leaves G1 and G at 0, and S at the preset 37.
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 362
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 344
                            S = 64
                        Else
                            G1 = 416
                            S = 136
                        End If
                        G = G1 - 135
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 427
                            S = 82
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 409
                            S = 64
                        Else
                            G1 = 481
                            S = 136
                        End If
                        G = G1 - 167
                    End If

                ElseIf BESCHD = "H" Then
                    S = 37
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "E" Then
                    If BESCHF = "G" Then
                        G1 = 441
                    Else
                        G1 = 423
                    End If
                    G = G1 - 115
                ElseIf BESCHD = "V" Then
                    If BESCHF = "G" Then
                        G1 = 491
                    Else
                        G1 = 473
                    End If
                    G = G1 - 140

                ElseIf BESCHD = "D" Then
                    ' The D values match the 680 block, e.g. TDN "313", finish not "G" gives G1
                    ' 556, G2 193, G = 556 - 177 = 379.
                    If TDN = "248" Then
                        If BESCHF = "G" Then
                            G1 = 508
                            G2 = 211
                        Else
                            G1 = 491
                            G2 = 193
                        End If
                        G = G1 - 144
                    ElseIf TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 572
                            G2 = 211
                        Else
                            G1 = 556
                            G2 = 193
                        End If
                        G = G1 - 177
                    Else
                        If BESCHF = "G" Then
                            G1 = 458
                            G2 = 211
                        Else
                            G1 = 441
                            G2 = 193
                        End If
                        G = G1 - 119

                    End If

                End If
            ElseIf BESCHC = "SR" Then 'done
                If BESCHF = "G" Then
                    G1 = 312
                ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                    G1 = 294
                Else
                    G1 = 366
                End If
                ' Here SR subtracts 53 instead of 50, e.g. 312 - 53 = 259 for finish "G".
                G = G1 - 53
            Else
                If BESCHD = "" Or BESCHD = "A" Then
                    If BESCHF = "G" Then
                        G1 = 312
                    ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                        G1 = 294
                    Else
                        G1 = 366
                    End If
                Else
                    If TDN = "313" Then
                        If BESCHF = "G" Then
                            G1 = 362
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 344
                        Else
                            G1 = 416
                        End If
                    Else
                        If BESCHF = "G" Then
                            G1 = 312
                        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
                            G1 = 294
                        Else
                            G1 = 366
                        End If
                    End If
                End If
            End If


            ' AH is assigned only when BESCHN is "ED" (825). Otherwise AH stays 0, so ML is 0 and
            ' the OX step below ends with OA reduced by one and OX 0.
            If BESCHN = "ED" Then
                AH = 825
            End If

            ML = AH

        End If
        'other data
        If BESCHI = "T" Then
            SD = 0
            SOA = 1
            SWD = 0
            ZWD = 0
        ElseIf BESCHI = "S" Then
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
        'other dimensions
        If BESCHF = "G" Then
            CMIN = 51
            CMAX = 136
        ElseIf BESCHF = "CF" Or BESCHF = "FT" Then
            CMIN = 33
            CMAX = 118
        Else
            CMIN = 105
            CMAX = 190
        End If
        '
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            FC1 = "RAL 9010"
        Else
            FC1 = "STAHLMATT"
        End If
        FC2 = "RAL 9010"
        ' TFBSK is written out as "HOFF", so it is 8 whenever BESCHN is "ED" and 0 otherwise.
        If BESCHN = "ED" Then
            TFBSK = 8
        Else
            TFBSK = 0
        End If
        '
        NTEB = 1
        '
        XX = BT - 3 + (2 * KB)
        'SEKSJONER
        OP6 = 0
        OP7 = 0
        OP8 = 0
        OP9 = 0
        OA = 5
        If FFD >= 148 Then
            OP6 = 1
            OA = 6
        End If
        If FFD >= 198 Then
            OP7 = 1
            OA = 7
        End If
        If FFD >= 248 Then
            OP8 = 1
            OA = 8
        End If
        If FFD >= 313 Then
            OP9 = 1
            OA = 9
        End If
        '
        OX = AH / OA
        '
        If OX > 60 Then
            OX = 60
        ElseIf OX < 50 Then
            ' OA is at least 5 before this step, so the divisor after the decrement is at least 4
            ' and never zero.
            OA -= 1
            OX = AH / OA
        End If
        ' CInt rounds to the nearest integer, with halves going to the even neighbour (45.625
        ' gives 46, 42.5 gives 42). The result is stored back into the Double OX.
        OX = CInt(OX)
        ' UG is 1 for an odd OA and 0 for an even one, taken after any decrement. In the AH 365,
        ' FFD 313 example OA ends at 8, so UG is 0.
        UG = OA Mod 2

        ' Several output names differ from the local that feeds them: "ASR" takes BR, "E" takes
        ' ASR, "M" takes BT, "D2" takes RR, "NVDW" takes AD, "L1" takes KVDW, "L2" takes RA and
        ' "I" takes ZK. Keep these pairings when changing either side.
        vars.AddVariable("D", FFD)
        vars.AddVariable("HOFF", TFBSK)
        vars.AddVariable("G1", G1)
        vars.AddVariable("G2", G2)
        vars.AddVariable("ASR", BR)
        vars.AddVariable("M", BT)
        ' "J" carries XX, the value derived from BT and KB above.
        vars.AddVariable("J", XX)
        vars.AddVariable("F", KB)
        vars.AddVariable("U", AY)
        vars.AddVariable("S", S)
        vars.AddVariable("G", G)
        vars.AddVariable("E", ASR)
        vars.AddVariable("Q", ML)
        ' "D2" is fed from RR, while "D2_VDW" below is fed from D2_VDW itself, so the two can
        ' differ (e.g. 350 and 352 in the 400 block).
        vars.AddVariable("D2", RR)
        vars.AddVariable("LLE", NTEB)
        vars.AddVariable("L1", KVDW)
        vars.AddVariable("L2", RA)
        vars.AddVariable("I", ZK)
        vars.AddVariable("CMIN", CMIN)
        vars.AddVariable("CMAX", CMAX)
        vars.AddVariable("SOA", SOA)
        vars.AddVariable("ZWD", ZWD)
        vars.AddVariable("SWD", SWD)
        vars.AddVariable("SD", SD)
        vars.AddVariable("NVDW", AD)
        vars.AddVariable("D2_VDW", D2_VDW)
        'these 4 dev settings are for "alte achsaufteilung"
        vars.AddVariable("OP6", OP6)
        vars.AddVariable("OP7", OP7)
        vars.AddVariable("OP8", OP8)
        vars.AddVariable("OP9", OP9)
        ' OA, OX and UG are written after the single adjustment above, so they always stay
        ' consistent with each other: UG is the parity of the OA that OX was divided by.
        vars.AddVariable("OA", OA)
        vars.AddVariable("OX", OX)
        vars.AddVariable("UG", UG)

        ' FARBE1 takes FC1, while FARBE3 and FARBE2 both take FC2. FARBE2 is added through
        ' AddColorShaded instead of AddColor.
        vars.AddColor("FARBE1", FC1.ToString)
        vars.AddColor("FARBE3", FC2.ToString)
        vars.AddColorShaded("FARBE2", FC2.ToString)
        ' The caller receives the filled VdiVariableData, and the colours are added after all
        ' numeric variables.
        Return vars
    End Function
#End Region

End Class
