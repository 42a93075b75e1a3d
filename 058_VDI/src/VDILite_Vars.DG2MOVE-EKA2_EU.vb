' Computes the drawing variables and colours for two products from an order code and returns them
' in a VdiVariableData. VARSLite_DG2MOVE reads width B, height H and several option presentations.
' It picks values from fixed lookup tables keyed on exact H, B or option codes, derives geometric
' values from them with trigonometry, and then adds every value by name. Later blocks overwrite
' values set by earlier ones, so the order of the blocks decides which value wins.
' VARSLite_EKA2_EU maps widths, heights and option flags to a few counts and 0/1 flags. It can
' return an empty result early.
Imports System.Diagnostics.CodeAnalysis
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Crossplatform.Constants
Imports CYSADEX.Core.Crossplatform.Interfaces

Partial Public Class VDILite_Vars
    ''' <summary>
    ''' Vorgabe der Kontur für angepaßte Maße
    ''' </summary>
    Protected Friend Shared Function VARSLite_DG2MOVE(ByVal ordercode As IOrderCode) As VdiVariableData

        ' The method fills this object only in the final AddVariable/AddColor calls, after all
        ' local values are settled.
        Dim result As New VdiVariableData
        ' B and H come from part 03 options 03 and 04 as doubles. Most tables below match exact
        ' values such as 100.0 or 250.0, so any other size falls through and leaves those
        ' variables at zero.
        Dim B As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim H As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()

        Dim TGES As Double
        Dim HRA As Double
        Dim BRA As Double
        Dim QRA As Double
        Dim BQRA As Double
        Dim NB As Double
        ' RMATERIAL is read once here and only decides the VS offset further down.
        Dim RMATERIAL As String = ordercode.GetPart("04").GetOption("06").CurrentSignature.Presentation
        Dim L As Double
        Dim ABL As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim BX As Integer
        Dim NO As Integer
        Dim BL1 As Integer
        Dim BL2 As Integer
        Dim BL3 As Integer
        Dim BL4 As Integer
        Dim BL5 As Integer
        Dim S2 As Double
        Dim LL As Double
        Dim LR As Double
        Dim BLP As Integer
        Dim H1 As Double
        Dim T As Double
        Dim MSH As Integer
        Dim MSV As Integer
        Dim HDR As Double
        Dim BDR As Double
        Dim HDR2 As Double
        Dim HDR3 As Double
        Dim BZUS As Double
        Dim FA As Integer
        Dim RB As Double
        Dim M As Double
        Dim VX As Double
        Dim VS As Double
        Dim EB As Double
        Dim EH As Double
        Dim DL As Integer
        Dim XD As Double
        Dim ZD As Double
        Dim WK As Double
        Dim UG As Double
        Dim AG As Double
        Dim AG2 As Double

        ' RALFARBE holds an L/R-style code, not a colour. It drives LL, LR, BLP and the AG table.
        ' The actual colours come from part 07 and part 04 option 07.
        Dim RALFARBE As String = ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation
        Dim DG As String
        Dim M1 As String

        LL = 0.0#
        LR = 0.0#
        BLP = 1
        BX = 0
        MSH = 0
        MSV = 0
        VS = 0.0#
        NO = 1
        ' EB and EH are fixed margins around the nominal size. For example, B=600 and H=100 give
        ' EB=625 and EH=110.
        EB = (B + 25.0#)
        EH = (H + 10.0#)
        BZUS = 0.0#
        DL = 0
        XD = 0.0#
        ZD = 0.0#
        UG = 0
        ' AG keeps this default of 92.5 for any B that is not listed in the AG tables near the
        ' end.
        AG = 92.5

        ' With option 01 empty, option 13 selects HRA, RB and FA from the F-code table. An empty
        ' F-code also sets DL=1. Any unlisted code leaves HRA, RB and FA at zero.
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "") Then
            If (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "") Then
                HRA = 2.8
                RB = 50.0#
                FA = 1
                DL = 1
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01") Then
                HRA = 0.75
                RB = 10.0#
                FA = 0
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02") Then
                HRA = 0.75
                RB = 20.0#
                FA = 0
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03") Then
                HRA = 2.3
                RB = 20.0#
                FA = 1
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04") Then
                HRA = 0.75
                RB = 30.0#
                FA = 0
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05") Then
                HRA = 2.3
                RB = 30.0#
                FA = 1
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06") Then
                HRA = 0.75
                RB = 40.0#
                FA = 0
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07") Then
                HRA = 2.8
                RB = 40.0#
                FA = 1
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08") Then
                HRA = 0.75
                RB = 50.0#
                FA = 0
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09") Then
                HRA = 2.8
                RB = 60.0#
                FA = 1
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10") Then
                HRA = 2.8
                RB = 70.0#
                FA = 1
            ElseIf (ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11") Then
                HRA = 0.0#
                RB = 0.0#
                FA = 0
            End If
        End If

        ' For R or RA, HRA is replaced by a value from a table keyed on H. This discards whatever
        ' an F-code would otherwise give. Only H of 100, 150, 200, 250 or 300 match here.
        If ((ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R") _
                    Or (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA")) Then


            If H = 100.0# Then

                QRA = 21.0#
                BQRA = QRA
                BRA = 60.0#
                HRA = 6.0#
                XD = 0.978148
                ZD = 0.207912
                WK = 12.0#
            ElseIf H = 150.0# Then
                QRA = 21.0#
                BQRA = QRA
                BRA = 65.0#
                HRA = 11.0#
                XD = 0.978148
                ZD = 0.207912
                WK = 12.0#
            ElseIf H = 200.0# Then
                QRA = 21.0#
                BQRA = QRA
                BRA = 70.0#
                HRA = 16.0#
                XD = 0.978148
                ZD = 0.207912
                WK = 11.0#
            ElseIf H = 250.0# Then
                ' From H=250 up, QRA starts at 0 and is only filled for RA. BQRA is set either
                ' way, so the HDR, BDR and HDR2 below do not depend on that choice.
                QRA = 0.0#
                BQRA = 24.5
                BRA = 110.0#
                HRA = 15.0#
                XD = 0.981627
                ZD = 0.190809
                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then QRA = 24.5
            ElseIf H = 300.0# Then

                QRA = 0.0#
                BQRA = 26.0#
                BRA = 137.0#
                HRA = 23.0#
                XD = 0.965926
                ZD = 0.258819
                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then QRA = 25.0#
                ' Only the H=300 branch sets BZUS. Elsewhere it stays 0.
                If ordercode.GetPart("01").GetOption("14").CurrentSignature.Presentation = "VH" Then
                    BZUS = 3.0#
                Else
                    BZUS = -0.5
                End If

            End If

            ' Sin(90°) is 1, so HDR = BQRA·sin40°, BDR = BQRA·sin50° and HDR2 = BQRA·tan40°. With
            ' BQRA=21 these give about 13.50, 16.09 and 17.62. For an H that is not in the table,
            ' BQRA is 0 and all three are 0.
            HDR = BQRA / Math.Sin(90.0# * Math.PI / 180.0#) * Math.Sin(40.0# * Math.PI / 180.0#)
            BDR = BQRA / Math.Sin(90.0# * Math.PI / 180.0#) * Math.Sin(50.0# * Math.PI / 180.0#)
            HDR2 = BQRA / Math.Sin(50.0# * Math.PI / 180.0#) * Math.Sin(40.0# * Math.PI / 180.0#)
        End If


        ' H=50 has no entry in the R/RA table above, so this block supplies HRA, BRA and HDR for
        ' it. BDR and HDR2 stay 0, because BQRA was 0 when they were computed.
        If ((ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R") _
                    Or (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA")) _
                    AndAlso (H = 50.0#) Then

            HRA = 1.0#

            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                BRA = 21.4
                HDR = 7.8
            Else
                BRA = 28.6
                HDR = 13.0#
            End If

        End If

        ' BX counts width classes. For example, B=599 gives 1, B=600 gives 2 and B=1800 gives 3. A
        ' B above 2000 leaves BX at 0.
        If B < 600.0# Then
            BX = 1
        ElseIf B <= 1200.0 Then
            BX = 2
        ElseIf B <= 1800.0 Then
            BX = 3
        ElseIf B <= 2000.0 Then
            BX = 4
        End If

        ' NO defaults to 1 and drops to 0 only when part 08 option 01 is "NO".
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "NO" Then
            NO = 0
        End If

        ' TGES is computed here, before the BS/BL block resets HRA. It therefore uses the HRA from
        ' the R/RA tables, for example 39+6=45 for R with H=100. Any other option 01 value leaves
        ' TGES at 0.
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R") _
                    Or (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA") Then

            TGES = 39.0# + HRA

        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then

            TGES = 40.0#

        End If

        ' MSV and MSH become 1 when H or B exceeds 666, respectively.
        If H > 666.0# Then
            MSV = 1
        End If

        If B > 666.0# Then
            MSH = 1
        End If

        ' BS or BL in option 15 re-applies the F-code table regardless of option 01. For R/RA this
        ' overwrites the HRA from the height table, but TGES above already holds the earlier
        ' value.
        If (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS") _
                Or (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL") Then
            If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" Then
                HRA = 2.8
                RB = 50.0#
                FA = 1
                DL = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" Then
                HRA = 0.75
                RB = 10.0#
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Then
                HRA = 0.75
                RB = 20.0#
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Then
                HRA = 2.3
                RB = 20.0#
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Then
                HRA = 0.75
                RB = 30.0#
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
                HRA = 2.3
                RB = 30.0#
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" Then
                HRA = 0.75
                RB = 40.0#
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" Then
                HRA = 2.8
                RB = 40.0#
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" Then
                HRA = 0.75
                RB = 50.0#
                FA = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" Then
                HRA = 2.8
                RB = 60.0#
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" Then
                HRA = 2.8
                RB = 70.0#
                FA = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
                HRA = 0.0#
                RB = 0.0#
                FA = 0
            End If
        End If

        ' T, H1 and S2 depend only on H. H=300 or any unlisted height leaves them 0, and that zero
        ' H1 then feeds HDR3.
        If H = 50.0# Then
            T = 45.0#
            H1 = 60.0#
            S2 = 21.0#
        ElseIf H = 100.0# Then
            T = 50.0#
            H1 = 65.0#
            S2 = 21.0#
        ElseIf H = 150.0# Then
            T = 55.0#
            H1 = 70.0#
            S2 = 21.0#
        ElseIf H = 200.0# Then
            T = 54.5#
            H1 = 108.5
            S2 = 23.0#
        ElseIf H = 250.0# Then
            T = 63.0#
            H1 = 137.0#
            S2 = 23.0#
        End If

        ' For BS/BL, XD and ZD equal the cosine and sine of the WK angle in degrees, for example
        ' cos12°=0.978148. Any change to WK needs both updated to match.
        If (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS") _
                Or (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL") Then

            If H = 50.0# Then
                XD = 0.978148
                ZD = 0.207912
                WK = 12.0#
            ElseIf H = 100.0# Then
                XD = 0.978148
                ZD = 0.207912
                WK = 12.0#
            ElseIf H = 150.0# Then
                XD = 0.978148
                ZD = 0.207912
                WK = 12.0#
            ElseIf H = 200.0# Then
                XD = 0.981627
                ZD = 0.190809
                WK = 11.0#
            ElseIf H = 250.0# Then
                XD = 0.965926
                ZD = 0.258819
                WK = 15.0#
            End If

        End If

        ' HDR3 = ((H+100−H1)/2 − BQRA)·tan(WK). For example, H=100, H1=65, BQRA=21 and WK=12 give
        ' (67.5−21)·0.2126 ≈ 9.88. WK stays 0 unless a table set it, and then HDR3 is 0.
        HDR3 = ((H + 100.0# - H1) / 2.0# - BQRA) * Math.Sin(Math.PI / 180.0# * WK) / Math.Sin(Math.PI / 180.0# * (90.0# - WK))
        ' NB counts a pitch of 50/3 across the width after 33 1/3 is taken off, plus 0.5. It is
        ' not rounded. For example, B=600 gives 566.667/16.667+0.5 = 34.5.
        NB = (B - 33.0# - 1.0# / 3.0) / (50.0# / 3.0) + 0.5
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
            ' R and RA profiles add 50 to the width, all others add 43.
            L = B + 50.0#
        Else
            L = B + 43.0#
        End If


        ' B1 is the span of NB−1 pitches. For B=600, (34.5−1)·50/3 ≈ 558.33.
        B1 = ((NB) - 1.0#) * ((50.0# / 3.0))

        ' B2 splits the remaining length evenly on both sides. For B=600 with R, (650−558.33)/2 ≈
        ' 45.83.
        B2 = ((L - B1) / 2.0#)
        ' BL1 to BL5 switch on individual slots by width class, but only for BL. Widths above 2000
        ' keep all of them 0. ABL is only computed for the two widest classes and stays 0
        ' otherwise.
        If (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL") Then
            If B <= 557.0# Then
                BL1 = 1
                BL2 = 0
                BL3 = 0
                BL4 = 0
                BL5 = 1

            ElseIf B <= 1257.0# Then
                BL1 = 1
                BL2 = 0
                BL3 = 1
                BL4 = 0
                BL5 = 1

            ElseIf B <= 1857.0# Then
                BL1 = 1
                BL2 = 1
                BL3 = 0
                BL4 = 1
                BL5 = 1
                ' ABL = (L − 2·B1)/6 depends on B1 from NB. Large B1 values make it negative.
                ABL = (L - B1 * 2.0#) / 6.0#

            ElseIf B <= 2000.0# Then
                BL1 = 1
                BL2 = 1
                BL3 = 1
                BL4 = 1
                BL5 = 1
                ABL = (L - B1 * 2.0#) / 4.0#

            End If
        Else
            BL1 = 0
            BL2 = 0
            BL3 = 0
            BL4 = 0
            BL5 = 0
        End If

        ' UG is 1 only for these exact widths. Any other width, even one that differs by rounding,
        ' gives 0.
        If (B = 250.0# Or B = 350.0# Or B = 450.0# Or B = 550.0# Or B = 650.0# Or B = 750.0# Or B = 850.0# Or B = 1050.0#) Then
            UG = 1.0#
        End If

        ' BS/BL takes priority in choosing VX. With R, BS, an empty F-code and H=100, VX =
        ' −2.8−50+1 = −51.8. Without BS/BL, an empty option 01 or an H presentation of "50" gives
        ' 0.
        If (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL") _
                    Or (ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS") Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                VX = -HRA - T + 1.0#
            ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                VX = -HRA - T + 1.0#
            Else
                VX = -33.0# - HRA
            End If
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            VX = 0.0#
        ElseIf ordercode.GetPart("03").GetOption("04").CurrentSignature.Presentation = "50" Then
            VX = 0.0#
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            VX = -HRA + 1.0#
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
            VX = -HRA + 1.0#
        End If


        ' Any of these materials shifts VS to −40. Other materials leave it at 0.
        If (RMATERIAL = "AG" Or RMATERIAL = "AS" Or RMATERIAL = "AB" _
                    Or RMATERIAL = "SAS" Or RMATERIAL = "LB") Then
            VS = -40.0#
        End If

        ' L2/L4 set both LL and LR, while R2/R4 set only LR. For B over 900, the block below
        ' overrides both for a wider set of codes.
        If (RALFARBE = "L2" Or RALFARBE = "L4") Then
            LR = 150.0#
            LL = 150.0#
        ElseIf (RALFARBE = "R2" Or RALFARBE = "R4") Then
            LR = 150.0#
            LL = 0.0#
        End If


        ' VB converts the string to a number for this comparison. Widths between 900 and 1100,
        ' both excluded, get 150. Widths of 1100 and above get 350, with LL 0 for R codes.
        If B > "900" Then
            If B < "1100" Then
                If (RALFARBE = "L1" Or RALFARBE = "L2" _
                            Or RALFARBE = "L3" Or RALFARBE = "L4" Or RALFARBE = "L34" Or RALFARBE = "L50") Then
                    LR = 150.0#
                    LL = 150.0#
                ElseIf (RALFARBE = "R1" Or RALFARBE = "R2" _
                                Or RALFARBE = "R3" Or RALFARBE = "R4" Or RALFARBE = "R34" Or RALFARBE = "R50") Then
                    LR = 150.0#
                    LL = 0.0#
                End If

            Else
                If (RALFARBE = "L1" Or RALFARBE = "L2" _
                                Or RALFARBE = "L3" Or RALFARBE = "L4" Or RALFARBE = "L34" Or RALFARBE = "L50") Then
                    LR = 350.0#
                    LL = 350.0#
                ElseIf (RALFARBE = "R1" Or RALFARBE = "R2" _
                            Or RALFARBE = "R3" Or RALFARBE = "R4" Or RALFARBE = "R34" Or RALFARBE = "R50") Then
                    LR = 350.0#
                    LL = 0.0#
                End If
            End If
        End If

        ' Every L code flips BLP to −1. R codes and unlisted codes keep 1.
        If (RALFARBE = "L1" Or RALFARBE = "L2" _
                    Or RALFARBE = "L3" Or RALFARBE = "L4" Or RALFARBE = "L34" Or RALFARBE = "L50") Then
            BLP = -1
        End If

        ' ER in part 08 option 02 clears DL even when an empty F-code set it to 1 above.
        If ordercode.GetPart("08").GetOption("02").CurrentSignature.Presentation = "ER" Then
            DL = 0
        End If


        ' M = 25 + (B − LR + 9)·tan5°. For example, B=600 and LR=0 give 25 + 609·0.0875 ≈ 78.28.
        ' With LR=150 the run is 459 and M ≈ 65.16.
        M = 25.0# + ((B) - LR + 9.0#) * Math.Tan(5.0# * Math.PI / 180.0#)

        ' The L2/R2/L4/R4 codes use their own AG table, and only there is AG2 set to 1, for B=750
        ' and 900. Any width not listed keeps AG at 92.5 and AG2 at 0.
        If (RALFARBE = "L2" Or RALFARBE = "R2" Or RALFARBE = "L4" Or RALFARBE = "R4") Then
            If B = 300.0# Then
                AG = 67.5
                AG2 = 0.0#
            ElseIf B = 400.0# Then
                AG = 78.5
                AG2 = 0.0#
            ElseIf B = 500.0# Then
                AG = 83.5
                AG2 = 0.0#
            ElseIf B = 600.0# Then
                AG = 86.5
                AG2 = 0.0#
            ElseIf B = 750.0# Then
                AG = 83.5
                AG2 = 1.0#
            ElseIf B = 900.0# Then
                AG = 81.5
                AG2 = 1.0#
            ElseIf B = 1050.0# Then
                AG = 98.5
                AG2 = 0.0#
            ElseIf B = 1200.0# Then
                AG = 92.5
                AG2 = 0.0#
            End If
        Else
            If B = 300.0# Then
                AG = 95.5
                AG2 = 0.0#
            ElseIf B = 400.0# Then
                AG = 96.5
                AG2 = 0.0#
            ElseIf B = 500.0# Then
                AG = 97.5
                AG2 = 0.0#
            ElseIf B = 600.0# Then
                AG = 98.0#
                AG2 = 0.0#
            ElseIf B = 750.0# Then
                AG = 92.0#
                AG2 = 0.0#
            ElseIf B = 900.0# Then
                AG = 98.5
                AG2 = 0.0#
            ElseIf B = 1050.0# Then
                AG = 98.5
                AG2 = 0.0#
            ElseIf B = 1200.0# Then
                AG = 92.5
                AG2 = 0.0#
            End If
        End If


        ' DG is the first colour. P0 gives a fixed RAL 9010, P1 and PS take the text of part 07
        ' options 02 and 03, and any other code falls back to ZINKMATT.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P0" Then
            DG = "RAL 9010"
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            DG = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            DG = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            DG = "ZINKMATT"
        End If

        ' M1 is the second colour. It is ALUMINIUMMATT only for A35 in part 04 option 07.
        If ordercode.GetPart("04").GetOption("07").CurrentSignature.Presentation = "A35" Then
            M1 = "ALUMINIUMMATT"

        Else
            M1 = "ZINKMATT"

        End If


        ' Every computed value is added by name, including ones still at 0. The names are the keys
        ' the receiver looks up, so renaming one changes what the drawing receives.
        result.AddVariable("H", H)
        result.AddVariable("B", B)
        result.AddVariable("TGES", TGES)
        result.AddVariable("QRA", QRA)
        result.AddVariable("BRA", BRA)
        result.AddVariable("BQRA", BQRA)
        result.AddVariable("HRA", HRA)
        result.AddVariable("NB", NB)
        result.AddVariable("L", L)
        result.AddVariable("LL", LL)
        result.AddVariable("LR", LR)
        result.AddVariable("BLP", BLP)
        result.AddVariable("ABL", ABL)
        result.AddVariable("B1", B1)
        result.AddVariable("B2", B2)
        result.AddVariable("BX", BX)
        result.AddVariable("NO", NO)
        result.AddVariable("BL1", BL1)
        result.AddVariable("BL2", BL2)
        result.AddVariable("BL3", BL3)
        result.AddVariable("BL4", BL4)
        result.AddVariable("BL5", BL5)
        result.AddVariable("S2", S2)
        result.AddVariable("T", T)
        result.AddVariable("H1", H1)
        result.AddVariable("MSH", MSH)
        result.AddVariable("MSV", MSV)
        result.AddVariable("BDR", BDR)
        result.AddVariable("HDR", HDR)
        result.AddVariable("HDR2", HDR2)
        result.AddVariable("HDR3", HDR3)
        result.AddVariable("BZUS", BZUS)
        result.AddVariable("FA", FA)
        result.AddVariable("RB", RB)
        result.AddVariable("M", M)
        result.AddVariable("VX", VX)
        result.AddVariable("VS", VS)
        result.AddVariable("EB", EB)
        result.AddVariable("EH", EH)
        result.AddVariable("DL", DL)
        result.AddVariable("XD", XD)
        result.AddVariable("ZD", ZD)
        result.AddVariable("WK", WK)
        result.AddVariable("UG", UG)
        result.AddVariable("AG", AG)
        result.AddVariable("AG2", AG2)

        ' Each colour is added twice: once plain under FARBE1/FARBE3 and once shaded under
        ' FARBE2/FARBE4.
        result.AddColor("FARBE1", DG.ToString())
        result.AddColorShaded("FARBE2", DG.ToString())
        result.AddColor("FARBE3", M1.ToString())
        result.AddColorShaded("FARBE4", M1.ToString())

        Return result

    End Function

    ''' <summary>
    ''' Reads box dimensions and two option flags for the second product. Widths and heights are
    ''' turned into counts, which are returned as variables with a fixed shaded colour.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EKA2_EU(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim result As New VdiVariableData

        ' Here B, H and the box size come from part 03 options 01, 02 and 03. These are different
        ' option numbers from those the DG2MOVE method reads.
        Dim B As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim H As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim Briefkasten As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim Reling As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim Fahne As String = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation
        ' All five outputs start at 0. Each one only changes when a range or flag below matches.
        Dim L, NB, NH, VO, VI As Double

        L = 0.0#
        NB = 0.0#
        NH = 0.0#
        VO = 0.0#
        VI = 0.0#

        ' L is 1 only for a box size of exactly 500.
        If Briefkasten = 500.0# Then
            L = 1.0#
        End If

        ' The ranges leave gaps of just under 5, for example between 630 and 635. A width such as
        ' 632, or anything outside 360 to 1500, keeps NB at 0.
        If (B >= 360.0# And B <= 630.0#) Then
            NB = 1.0#

        ElseIf (B >= 635.0# And B <= 800.0#) Then
            NB = 2.0#

        ElseIf (B >= 805.0# And B <= 1250.0#) Then
            NB = 3.0#

        ElseIf (B >= 1255.0# And B <= 1500.0#) Then
            NB = 4.0#

        End If

        ' NH covers only 360 to 800, with the same 630–635 gap. Taller or in-between heights give
        ' 0.
        If (H >= 360.0# And H <= 630.0#) Then
            NH = 1.0#

        ElseIf (H >= 635.0# And H <= 800.0#) Then
            NH = 2.0#

        End If

        ' VO and VI become 1 only for a V in the respective option. Any other code gives 0.
        If Reling = "V" Then
            VO = 1.0#
        End If

        If Fahne = "V" Then
            VI = 1.0#
        End If

        ' For a box size under 500, with Fahne "Q" or "A" the result comes back with no
        ' variables and no colour.
        If Briefkasten < 500.0# Then

            If Fahne = "Q" Then
                Return result

            ElseIf Fahne = "A" Then
                Return result

            End If

        End If

        ' The variables are only reached when the early return above did not fire. Each one is
        ' then added, even when 0.
        result.AddVariable("H", H)
        result.AddVariable("B", B)
        result.AddVariable("L", L)
        result.AddVariable("NB", NB)
        result.AddVariable("NH", NH)
        result.AddVariable("VO", VO)
        result.AddVariable("VI", VI)

        ' The colour is fixed and added only in its shaded form, independent of any order option.
        result.AddColorShaded("FARBE1", "ZINKMATT")

        Return result

    End Function


End Class
