' Reads two dimensions, Br and H, from part 03 of an order code and derives geometry values from
' them and from the option presentations of parts 01, 04, 07 and 08. It returns those values as
' one VdiVariableData together with four colour entries. All the work happens in one shared
' function on local variables, so the order of assignments is the only state that matters. Later
' blocks overwrite HRA, RB, FA, DL, VB and VH that earlier blocks set. TGES is fixed before the
' second option-13 table runs, while VX reads that table's result.
Partial Public Class VDILite_Vars

#Region "Variablen Funktion: FV_TR2"
    ''' <summary>
    ''' Every local that no matching branch assigns keeps its VB zero default, so unknown
    ''' presentations or unlisted heights produce zeros in the output rather than errors.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TR2(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim x As VdiVariableData = New VdiVariableData

        ' H is compared by exact Double equality further down (75, 125, 175, 225, 275, 325), so a
        ' height such as 130 matches none of those branches.
        Dim Br As Double = CDbl(ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double))
        Dim H As Double = CDbl(ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double))

        '------------------------------------------Variablen
        Dim TGES, QRA, BRA, HRA, BQRA, NB, L, VB, VH, HDR, HDR2, AHDR, BDR, H1, T, S2 As Double
        Dim ABL, AP, B1, M, VX, BZUS As Double
        Dim WK, EB, EH, RB As Double
        Dim BX, NO, FA, DL, BL1, BL2, BL3, BL4, BL5 As Integer
        Dim MSH, MSV As Integer
        ' These assignments repeat the zero default that VB already gives locals; the variables
        ' not listed here also start at zero.
        AP = 0
        BQRA = 0
        VX = 0
        BZUS = 0
        WK = 0
        DL = 0
        EB = 0
        EH = 0
        ' This first option-13 table runs only when part 01 option 01 is empty, so for R or RA HRA
        ' stays zero until the R/RA block below sets it.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" Then
                ' Only the empty option-13 case sets DL to 1; every F-code leaves DL at 0.
                HRA = 2.8
                RB = 50
                FA = 1
                DL = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" Then
                HRA = 0.75
                RB = 10
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Then
                HRA = 0.75
                RB = 20
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Then
                HRA = 2.3
                RB = 20
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Then
                HRA = 0.75
                RB = 30
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
                HRA = 2.3
                RB = 30
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" Then
                HRA = 0.75
                RB = 40
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" Then
                HRA = 2.8
                RB = 40
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" Then
                HRA = 0.75
                RB = 50
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" Then
                HRA = 2.8
                RB = 60
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" Then
                HRA = 2.8
                RB = 70
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
                ' F11 zeroes HRA, RB and FA; a presentation outside F01 to F11 leaves all three at
                ' their previous values.
                HRA = 0
                RB = 0
                FA = 0
            End If
        End If

        '------------------------------------------QRA 'HDR
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
            If H = 125 Then
                QRA = 21
                BQRA = QRA
                BRA = 60
                HRA = 6
                VB = 0.978148                                               'UBR + 2.5X X-Position Bodenrail
                VH = 0.207912                                               'UBR + 2.5X Z-Position Bodenrail
            ElseIf H = 225 Then
                QRA = 21
                BQRA = QRA
                BRA = 70
                HRA = 16
                VB = 0.978148
                VH = 0.207912
            ElseIf H = 325 Then
                ' At H 325, BQRA (26) differs from QRA, and QRA is 0 unless the type is RA, where
                ' it becomes 25.
                QRA = 0
                BQRA = 26
                BRA = 137
                HRA = 23
                VB = 0.965926
                VH = 0.258819

                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                    QRA = 25
                End If

                If ordercode.GetPart("01").GetOption("14").CurrentSignature.Presentation = "VH" Then
                    BZUS = 3
                Else
                    BZUS = -0.5
                End If
            End If

            ' Because sin 90° is 1, HDR is BQRA·sin40°, AHDR is BQRA·sin50° and HDR2 is
            ' BQRA·tan40°; with BQRA 21 they come to about 13.50, 16.09 and 17.62.
            HDR = BQRA / Math.Sin(90 * (Math.PI / 180)) * Math.Sin(40 * (Math.PI / 180))    '--------------Senkrecht
            AHDR = BQRA / Math.Sin(90 * (Math.PI / 180)) * Math.Sin(50 * (Math.PI / 180))
            HDR2 = BQRA / Math.Sin(50 * (Math.PI / 180)) * Math.Sin(40 * (Math.PI / 180))   '--------------Bi
        End If
        ' H 75 has no branch above, so HDR computed from BQRA 0 is 0; this block replaces it and
        ' HRA with fixed values for R and RA.
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA") AndAlso _
            H = 75 Then
            HRA = 1
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                BRA = 21.4
                HDR = 7.8
            Else
                BRA = 28.6
                HDR = 13
            End If
        End If

        '------------------------------------------BX
        If Br < 625 Then
            BX = 1
        ElseIf Br <= 1225 Then
            BX = 2
        ElseIf Br <= 1825 Then
            BX = 3
        ElseIf Br <= 2025 Then
            BX = 4
        End If

        '------------------------------------------NO
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "NO" Or ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "VS" Or ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "SP" Then
            NO = 0
        Else
            NO = 1
        End If

        '------------------------------------------TGES
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA") Then
            TGES = 39 + HRA
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            TGES = 40
        End If

        '------------------------------------------MSV
        If H > 691 Then
            MSV = 1
        End If

        '------------------------------------------MSH
        If Br > 691 Then
            MSH = 1
        End If

        '----------------------------Anzahl BL - Zeilen
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS" Or ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Then
            If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" Then
                HRA = 2.8
                RB = 50
                FA = 1
                DL = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" Then
                HRA = 0.75
                RB = 10
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Then
                HRA = 0.75
                RB = 20
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Then
                HRA = 2.3
                RB = 20
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Then
                HRA = 0.75
                RB = 30
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
                HRA = 2.3
                RB = 30
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" Then
                HRA = 0.75
                RB = 40
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" Then
                HRA = 2.8
                RB = 40
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" Then
                HRA = 0.75
                RB = 50
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" Then
                HRA = 2.8
                RB = 60
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" Then
                HRA = 2.8
                RB = 70
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
                HRA = 0
                RB = 0
                FA = 0
            End If
        End If

        ' Only these five heights set T, H1 and S2; H 325 and any other height leave all three at
        ' 0.
        If H = 75 Then
            T = 45
            H1 = 60
            S2 = 21
        ElseIf H = 125 Then
            T = 50
            H1 = 65
            S2 = 21
        ElseIf H = 175 Then
            T = 55
            H1 = 70
            S2 = 21
        ElseIf H = 225 Then
            T = 54.5
            H1 = 108.5
            S2 = 23
        ElseIf H = 275 Then
            T = 63
            H1 = 137
            S2 = 23
        End If

        ' Outside BS and BL, WK stays 0, and VB and VH keep whatever the R/RA block set, or 0.
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS" Or ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Then
            If H = 75 Then
                VB = 0.978148
                VH = 0.207912
                WK = 12
            ElseIf H = 125 Then
                VB = 0.978148
                VH = 0.207912
                WK = 12
            ElseIf H = 175 Then
                VB = 0.978148
                VH = 0.207912
                WK = 12
            ElseIf H = 225 Then
                VB = 0.981627
                VH = 0.190809
                WK = 11
            ElseIf H = 275 Then
                VB = 0.965926
                VH = 0.258819
                WK = 15
            End If
        End If

        ' The sine ratio equals tan WK. With H 125, H1 65, BQRA 21 and WK 12: ((225 − 65)/2 − 21)
        ' · tan12° = 59 · 0.2126 ≈ 12.54. When WK is 0, BDR is 0.
        BDR = (((H + 100) - H1) / 2 - BQRA) * Math.Sin(WK * (Math.PI / 180)) / Math.Sin((90 - WK) * (Math.PI / 180))
        '------------------------------------------NB 
        NB = (Br - 25 - 33 - 30 / 90) / (500 / 30) + 0.5              '!! 1/3

        '------------------------------------------L 
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
            ' The two variants differ only in the added allowance: R or RA gets Br + 25, every
            ' other type gets Br + 18.
            L = Br + 50 - 25
        Else
            L = Br + 43 - 25
        End If

        '------------------------------------------AL
        ABL = (NB - 1) * 500 / 30                                                   '!! 50/3

        '------------------------------------------B1
        B1 = (L - ABL) / 2

        '------------------------------------------BL1-5
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Then
            If Br <= 583 Then
                BL1 = 1
                BL2 = 0
                BL3 = 0
                BL4 = 0
                BL5 = 1
            ElseIf Br <= 1283 Then
                BL1 = 1
                BL2 = 0
                BL3 = 1
                BL4 = 0
                BL5 = 1
            ElseIf Br <= 1883 Then
                BL1 = 1
                BL2 = 1
                BL3 = 0
                BL4 = 1
                BL5 = 1
                AP = (L - (ABL * 2)) / 6
            ElseIf Br <= 2025 Then
                BL1 = 1
                BL2 = 1
                BL3 = 1
                BL4 = 1
                BL5 = 1
                AP = (L - (ABL * 2)) / 4
            End If
        Else
            BL1 = 0
            BL2 = 0
            BL3 = 0
            BL4 = 0
            BL5 = 0
        End If

        ' Br 600 gives 25 + 584 · tan5° ≈ 25 + 51.09 = 76.09.
        M = 25 + (Br - 16) * Math.Tan(5 * (Math.PI / 180))
        '------------------------------------------VX
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Or ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS" Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                VX = -HRA - T + 1
            ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                VX = -HRA - T + 1
            Else
                VX = -33 - HRA
            End If

        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            VX = 0
        ElseIf ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "50" Then
            VX = 0
        Else
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                VX = -HRA + 1
            ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                VX = -HRA + 1
            End If
        End If

        '----------------------------------Ankerblock
        If ordercode.GetPart("08").GetOption("02").CurrentSignature.Presentation = "ER" Then
            DL = 0
        End If

        '------------------------------------------EB EH
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "VS" Then
            EB = Br
            EH = H
        ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Or ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Or ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Or _
            ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
            EB = Br - 15
            EH = H - 20
        ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
            EB = Br - 17
            EH = H - 17
        Else
            EB = Br - 10
            EH = H - 15
        End If

        '-----------------------------------welche Farbe
        Dim FARBE1, FARBE3 As String

        ' P1 and PS take the colour text from option 02 or 03 of part 07 as entered; any other
        ' code gives "ZINKMATT".
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P0" Then
            FARBE1 = "RAL 9010"
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE1 = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            FARBE1 = "ZINKMATT"
        End If

        ' Only the exact code A35 gives the aluminium finish; any other value falls back to
        ' "ZINKMATT".
        If ordercode.GetPart("04").GetOption("07").CurrentSignature.Presentation = "A35" Then
            FARBE3 = "ALUMINIUMMATT"
        Else
            FARBE3 = "ZINKMATT"
        End If

        ' Several published names carry a different local. ABL receives AP, B1 receives ABL, B2
        ' receives B1, BDR receives AHDR and HDR3 receives BDR. XD and ZD receive VB and VH.
        ' Consumers see the values under these published names.
        x.AddVariable("H", H)
        x.AddVariable("B", Br)
        x.AddVariable("TGES", TGES)
        x.AddVariable("QRA", QRA)
        x.AddVariable("BRA", BRA)
        x.AddVariable("BQRA", BQRA)
        x.AddVariable("HRA", HRA)
        x.AddVariable("NB", NB)
        x.AddVariable("L", L)
        x.AddVariable("ABL", AP)
        x.AddVariable("B1", ABL)
        x.AddVariable("B2", B1)
        x.AddVariable("BX", BX)
        x.AddVariable("NO", NO)
        x.AddVariable("BL1", BL1)
        x.AddVariable("BL2", BL2)
        x.AddVariable("BL3", BL3)
        x.AddVariable("BL4", BL4)
        x.AddVariable("BL5", BL5)
        x.AddVariable("S2", S2)
        x.AddVariable("T", T)
        x.AddVariable("H1", H1)
        x.AddVariable("MSH", MSH)
        x.AddVariable("MSV", MSV)
        x.AddVariable("BDR", AHDR)
        x.AddVariable("HDR", HDR)
        x.AddVariable("HDR2", HDR2)
        x.AddVariable("HDR3", BDR)
        x.AddVariable("BZUS", BZUS)
        x.AddVariable("FA", FA)
        x.AddVariable("RB", RB)
        x.AddVariable("M", M)
        x.AddVariable("VX", VX)
        x.AddVariable("EB", EB)
        x.AddVariable("EH", EH)
        x.AddVariable("DL", DL)
        x.AddVariable("XD", VB)
        x.AddVariable("ZD", VH)
        x.AddVariable("WK", WK)
        ' FARBE2 and FARBE4 use the same colour text as FARBE1 and FARBE3 but are added through
        ' AddColorShaded instead of AddColor.
        x.AddColor("FARBE1", FARBE1.ToString)
        x.AddColorShaded("FARBE2", FARBE1.ToString)
        x.AddColor("FARBE3", FARBE3.ToString)
        x.AddColorShaded("FARBE4", FARBE3.ToString)

        Return x
    End Function
#End Region

End Class
