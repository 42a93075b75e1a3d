' Turns the selections of a configurator order code into named numeric variables and colours for
' two drawings. Each of the two functions reads options by part and option number, works out
' dimensions and flags, and returns them in a VdiVariableData. The TR2MOVE function starts from a
' width and a height and runs a long chain of If blocks. Their order matters, because several
' later blocks overwrite values set earlier, and only the final values are exported. The KU_K30
' function does the same on a smaller scale, starting from a counterweight value and a door width.
' Neither function keeps state between calls.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Builds the variable set for one order. Every Double and Integer local starts at zero in VB,
    ''' so any value that no branch assigns (for example QRA, BRA, ABL or WK) is exported as 0.
    ''' Export names do not always match local names: BRMIN goes out as LL, BRS as LR, ST as BLP, S
    ''' as S2, and DLX and DLZ as XD and ZD.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TR2MOVE(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        ' TR2MOVES is the width and TR2MOVEH the height, going by the export comments below. Both
        ' are later compared against exact values such as 75, 125, 225 and 325, so a height
        ' outside that set skips the height-specific tables.
        Dim TR2MOVES As Double = ordercode.GetPart(“03”).GetOption(“03”).CurrentSignature.GetValue(Of Double)()
        Dim TR2MOVEH As Double = ordercode.GetPart(“03”).GetOption(“04”).CurrentSignature.GetValue(Of Double)()

        Dim TGES As Double
        Dim QRA As Double
        Dim BRA As Double
        Dim BQRA As Double
        Dim HRA As Double
        Dim NB As Double
        Dim L As Double
        Dim ABL As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim S As Double
        Dim T As Double
        Dim H1 As Double
        Dim BDR As Double
        Dim HDR As Double
        Dim HDR2 As Double
        Dim HDR3 As Double
        Dim BZUS As Double
        Dim RB As Double
        Dim M As Double
        Dim VX As Double
        Dim EB As Double
        Dim EH As Double
        Dim DLX As Double
        Dim DLZ As Double
        Dim WK As Double
        Dim VS As Double
        Dim BRS As Double
        Dim BRMIN As Double
        Dim AG As Double
        Dim AG2 As Double
        Dim BL1 As Integer
        Dim BL2 As Integer
        Dim BL3 As Integer
        Dim BL4 As Integer
        Dim BL5 As Integer
        Dim BX As Integer
        Dim MSH As Integer
        Dim MSV As Integer
        Dim NO As Integer
        Dim FA As Integer
        Dim DL As Integer
        Dim ST As Integer
        Dim strColorPanels As String
        Dim strColorFrames As String
        ' Both are read as display strings and compared against literal codes further down. The
        ' translation selects VS, and the lock selects BRS, BRMIN, ST and the AG table.
        Dim strTranslation As String = ordercode.GetPart(“04”).GetOption(“06”).CurrentSignature.Presentation
        Dim strLock As String = ordercode.GetPart(“09”).GetOption(“01”).CurrentSignature.Presentation

        '-------------Init-------------
        BRS = 0.0
        BRMIN = 0.0
        ST = 1
        BX = 0
        MSH = 0
        MSV = 0
        VS = 0.0
        NO = 1
        EB = TR2MOVES
        ' The access opening keeps the full width but is 15 lower than the height, so height 225
        ' gives EH 210.
        EH = TR2MOVEH - 15
        BZUS = 0.0
        DL = 0
        DLZ = 0.0
        DLX = 0.0
        ' The default AG of 92.5 remains for any width not listed in the exact-width table near
        ' the end.
        AG = 92.5

        ' When the opening type is empty, option 13 picks HRA, RB and FA from a fixed table, and
        ' only the empty code also sets DL to 1. An unlisted code leaves all four at zero. The
        ' same table is applied again below for the BS and BL cases, and that later pass wins.
        If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “” Then
            If ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “” Then
                HRA = 2.8
                RB = 50
                FA = 1
                DL = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F01” Then
                HRA = 0.75
                RB = 10
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F02” Then
                HRA = 0.75
                RB = 20
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F03” Then
                HRA = 2.3
                RB = 20
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F04” Then
                HRA = 0.75
                RB = 30
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F05” Then
                HRA = 2.3
                RB = 30
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F06” Then
                HRA = 0.75
                RB = 40
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F07” Then
                HRA = 2.8
                RB = 40
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F08” Then
                HRA = 0.75
                RB = 50
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F09” Then
                HRA = 2.8
                RB = 60
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F10” Then
                HRA = 2.8
                RB = 70
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F11” Then
                HRA = 0
                RB = 0
                FA = 0
            End If
        End If

        ' For R and RA, the height chooses the floating-floor sizes and the DLX/DLZ pair. These
        ' pairs equal the cos and sin of 12° (height 125), 11° (225) and 15° (325). At 325, QRA
        ' stays 0 unless the type is RA, while BQRA is 26 in both cases.
        If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Or ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA” Then
            If TR2MOVEH = 125 Then
                QRA = 21
                BQRA = QRA
                BRA = 60
                HRA = 6
                DLX = 0.978148
                DLZ = 0.207912
            ElseIf TR2MOVEH = 225 Then
                QRA = 21
                BQRA = QRA
                BRA = 70
                HRA = 16
                DLX = 0.981627
                DLZ = 0.190809
                WK = 11
            ElseIf TR2MOVEH = 325 Then
                QRA = 0
                BQRA = 26
                BRA = 137
                HRA = 23
                DLX = 0.965926
                DLZ = 0.258819
                If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA” Then
                    QRA = 25
                End If
                If ordercode.GetPart(“01”).GetOption(“14”).CurrentSignature.Presentation = “VH” Then
                    BZUS = 3
                Else
                    BZUS = -0.5
                End If
            End If
            ' The angles are radians for 90°, 40° and 50°, so sin(90°) is 1. That gives HDR =
            ' BQRA·sin40°, BDR = BQRA·sin50° and HDR2 = BQRA·tan40°. With BQRA 21: HDR ≈ 13.50,
            ' BDR ≈ 16.09, HDR2 ≈ 17.62. For height 75, BQRA is still 0 here, so all three come
            ' out 0.
            HDR = BQRA / Math.Sin(1.5707963267948966) * Math.Sin(0.6981317007977318)
            BDR = BQRA / Math.Sin(1.5707963267948966) * Math.Sin(0.8726646259971648)
            HDR2 = BQRA / Math.Sin(0.8726646259971648) * Math.Sin(0.6981317007977318)
        End If

        ' Height 75 is not in the table above, so R and RA get their own HRA, BRA and HDR here.
        ' This block must follow the trig step, or HDR would be overwritten with 0.
        If (ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Or ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA”) AndAlso TR2MOVEH = 75 Then
            HRA = 1
            If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Then
                BRA = 21.4
                HDR = 7.8
            Else
                BRA = 28.6
                HDR = 13
            End If
        End If

        ' Section count by width: 525 gives 1, 1025 gives 2, 1525 gives 3 and 2000 gives 4. Widths
        ' above 2025 keep BX at 0.
        If TR2MOVES < 625 Then
            BX = 1
        ElseIf TR2MOVES <= 1225 Then
            BX = 2
        ElseIf TR2MOVES <= 1825 Then
            BX = 3
        ElseIf TR2MOVES <= 2025 Then
            BX = 4
        End If

        If ordercode.GetPart(“08”).GetOption(“01”).CurrentSignature.Presentation = “NO” Then
            NO = 0
        End If

        ' TGES is taken from HRA as it stands now, before the second option-13 pass. For R/RA it
        ' therefore reflects the height table or the 75 case; for example, R at height 225 gives
        ' 39 + 16 = 55. Any other non-empty type leaves TGES at 0.
        If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Or ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA” Then
            TGES = 39 + HRA
        ElseIf ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “” Then
            TGES = 40
        End If

        'max. TR2MOVEH
        If TR2MOVEH > 691 Then
            MSV = 1
        End If

        'max. TR2MOVEB
        If TR2MOVES > 691 Then
            MSH = 1
        End If

        ' Repeats the option-13 table when option 15 is BS or BL, overwriting any HRA set by the
        ' R/RA height table. VX below therefore sees this HRA, while TGES above does not.
        If ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BS” Or ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BL” Then
            If ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “” Then
                HRA = 2.8
                RB = 50
                FA = 1
                DL = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F01” Then
                HRA = 0.75
                RB = 10
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F02” Then
                HRA = 0.75
                RB = 20
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F03” Then
                HRA = 2.3
                RB = 20
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F04” Then
                HRA = 0.75
                RB = 30
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F05” Then
                HRA = 2.3
                RB = 30
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F06” Then
                HRA = 0.75
                RB = 40
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F07” Then
                HRA = 2.8
                RB = 40
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F08” Then
                HRA = 0.75
                RB = 50
                FA = 0
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F09” Then
                HRA = 2.8
                RB = 60
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F10” Then
                HRA = 2.8
                RB = 70
                FA = 1
            ElseIf ordercode.GetPart(“01”).GetOption(“13”).CurrentSignature.Presentation = “F11” Then
                HRA = 0
                RB = 0
                FA = 0
            End If
        End If

        ' T, H1 and S depend only on the exact height. Height 325 and any other height leave them
        ' at 0, which also feeds H1 = 0 into HDR3.
        If TR2MOVEH = 75 Then
            T = 45
            H1 = 60
            S = 21
        ElseIf TR2MOVEH = 125 Then
            T = 50
            H1 = 65
            S = 21
        ElseIf TR2MOVEH = 225 Then
            T = 54.5
            H1 = 108.5
            S = 23
        End If

        ' For BS/BL, the drop-chassis angle WK and its cos/sin pair are set by height. For 225
        ' this repeats the R/RA values. This block is the only place that gives heights 75 and 125
        ' a WK.
        If ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BS” Or ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BL” Then
            If TR2MOVEH = 75 Then
                DLX = 0.978148
                DLZ = 0.207912
                WK = 12
            ElseIf TR2MOVEH = 125 Then
                DLX = 0.978148
                DLZ = 0.207912
                WK = 12
            ElseIf TR2MOVEH = 225 Then
                DLX = 0.981627
                DLZ = 0.190809
                WK = 11
            End If
        End If

        ' Degrees are converted to radians, and sin(WK)/sin(90−WK) equals tan(WK). Example with
        ' height 225, BQRA 21 and WK 11: (225+100−108.5)/2 − 21 = 87.25, and multiplying by tan
        ' 11° ≈ 0.1944 gives HDR3 ≈ 16.96. When WK is 0, HDR3 is 0.
        HDR3 = ((TR2MOVEH + 100 - H1) / 2 - BQRA) * Math.Sin(0.017453292519943295 * WK) / Math.Sin(0.017453292519943295 * (90 - WK))
        ' NB is not rounded. The constants are thirds: 16⅔, and 58⅓ in total once 25 and 33 are
        ' subtracted. Width 1025 gives (1025 − 58.33)/16.67 + 0.5 = 58.5.
        NB = (TR2MOVES - 25 - 33 - 0.3333333333333333) / 16.666666666666668 + 0.5

        ' R and RA add 25 in net terms, and other types add 18; width 1025 gives L of 1050 or
        ' 1043.
        If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Or ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA” Then
            L = TR2MOVES + 50 - 25
        Else
            L = TR2MOVES + 43 - 25
        End If

        ' B1 reverses the NB step but without the added half, and B2 splits what remains of L
        ' evenly. For width 1025 and type R: B1 = 57.5·16.67 ≈ 958.33, and B2 = (1050 − 958.33)/2
        ' ≈ 45.83.
        B1 = (NB - 1) * 16.666666666666668
        B2 = (L - B1) / 2

        ' Only BL turns on the BL1–BL5 flags, chosen by width band. ABL is computed only for the
        ' two widest bands (divisor 6, then 4) and stays 0 otherwise. With BL, widths above 2025
        ' leave every flag 0, as do BS and other codes.
        If ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BL” Then
            If TR2MOVES <= 583 Then
                BL1 = 1
                BL2 = 0
                BL3 = 0
                BL4 = 0
                BL5 = 1
            ElseIf TR2MOVES <= 1283 Then
                BL1 = 1
                BL2 = 0
                BL3 = 1
                BL4 = 0
                BL5 = 1
            ElseIf TR2MOVES <= 1883 Then
                BL1 = 1
                BL2 = 1
                BL3 = 0
                BL4 = 1
                BL5 = 1
                ABL = (L - B1 * 2) / 6
            ElseIf TR2MOVES <= 2025 Then
                BL1 = 1
                BL2 = 1
                BL3 = 1
                BL4 = 1
                BL5 = 1
                ABL = (L - B1 * 2) / 4
            End If
        Else
            BL1 = 0
            BL2 = 0
            BL3 = 0
            BL4 = 0
            BL5 = 0
        End If

        ' BS/BL take precedence over the opening-type tests. Within them, R and RA share one
        ' formula using T, and any other type uses −33 − HRA. Outside BS/BL, an empty type or a
        ' height code of "75" (compared as text) gives 0. Example with BL, R, height 125 and F07:
        ' HRA is 2.8 and T is 50, so VX = −51.8.
        If ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BL” Or ordercode.GetPart(“01”).GetOption(“15”).CurrentSignature.Presentation = “BS” Then
            If ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Then
                VX = -HRA - T + 1
            ElseIf ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA” Then
                VX = -HRA - T + 1
            Else
                VX = -33 - HRA
            End If
        ElseIf ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “” Then
            VX = 0
        ElseIf ordercode.GetPart(“03”).GetOption(“04”).CurrentSignature.Presentation = “75” Then
            VX = 0
        ElseIf ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “R” Then
            VX = -HRA + 1
        ElseIf ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation = “RA” Then
            VX = -HRA + 1
        End If

        ' Any of these five translation codes shifts the opening by −40; any other code keeps VS
        ' at 0.
        If strTranslation = “AG” Or strTranslation = “AS” Or strTranslation = “AB” Or strTranslation = “SAS” Or strTranslation = “LB” Then
            VS = -40
        End If

        ' Lock codes L2/L4 set both side widths to 150, while R2/R4 set only the right one. The
        ' width test below can then overwrite these values.
        If strLock = “L2” Or strLock = “L4” Then
            BRS = 150
            BRMIN = 150
        ElseIf strLock = “R2” Or strLock = “R4” Then
            BRS = 150
            BRMIN = 0
        End If

        ' Above width 925, every L or R lock code in the lists gets side widths: 150 below 1125,
        ' and 350 from 1125 up. An L lock sets BRMIN to match BRS, while an R lock leaves it at 0.
        ' At width 925 or less, only the result of the block above remains.
        If TR2MOVES > CDbl(“925”) Then
            If TR2MOVES < CDbl(“1125”) Then
                If strLock = “L1” Or strLock = “L2” Or strLock = “L3” Or strLock = “L4” Or strLock = “L34” Or strLock = “L50” Then
                    BRS = 150
                    BRMIN = 150
                ElseIf strLock = “R1” Or strLock = “R2” Or strLock = “R3” Or strLock = “R4” Or strLock = “R34” Or strLock = “R50” Then
                    BRS = 150
                    BRMIN = 0
                End If
            ElseIf strLock = “L1” Or strLock = “L2” Or strLock = “L3” Or strLock = “L4” Or strLock = “L34” Or strLock = “L50” Then
                BRS = 350
                BRMIN = 350
            ElseIf strLock = “R1” Or strLock = “R2” Or strLock = “R3” Or strLock = “R4” Or strLock = “R34” Or strLock = “R50” Then
                BRS = 350
                BRMIN = 0
            End If
        End If

        ' ST is a side sign: 1 for R locks and unlisted codes, −1 for the listed L locks. It is
        ' exported as BLP.
        If strLock = “L1” Or strLock = “L2” Or strLock = “L3” Or strLock = “L4” Or strLock = “L34” Or strLock = “L50” Then
            ST = -1
        End If

        ' Code ER clears the DL flag after either option-13 pass may have set it.
        If ordercode.GetPart(“08”).GetOption(“02”).CurrentSignature.Presentation = “ER” Then
            DL = 0
        End If

        ' The angle is 5° in radians. For width 1025 with an L1 lock, BRS is 150, so M = 25 +
        ' 859·tan 5° ≈ 25 + 75.15 = 100.15. BRS must already be final when this line runs.
        M = 25 + (TR2MOVES - BRS - 16) * Math.Tan(0.08726646259971647)

        ' AG and AG2 come from exact widths only, with separate values for the 2 and 4 lock
        ' variants. AG2 is 1 only for width 825 with those locks. Any other width keeps AG at 92.5
        ' and AG2 at 0.
        If strLock = “L2” Or strLock = “R2” Or strLock = “L4” Or strLock = “R4” Then
            If TR2MOVES = 325 Then
                AG = 67.5
                AG2 = 0
            ElseIf TR2MOVES = 425 Then
                AG = 75.5
                AG2 = 0
            ElseIf TR2MOVES = 525 Then
                AG = 83.5
                AG2 = 0
            ElseIf TR2MOVES = 625 Then
                AG = 86.5
                AG2 = 0
            ElseIf TR2MOVES = 825 Then
                AG = 79.5
                AG2 = 1
            ElseIf TR2MOVES = 1025 Then
                AG = 92.5
                AG2 = 0
            ElseIf TR2MOVES = 1225 Then
                AG = 92.5
                AG2 = 0
            End If
        ElseIf TR2MOVES = 325 Then
            AG = 95.5
            AG2 = 0
        ElseIf TR2MOVES = 425 Then
            AG = 96.5
            AG2 = 0
        ElseIf TR2MOVES = 525 Then
            AG = 97.5
            AG2 = 0
        ElseIf TR2MOVES = 625 Then
            AG = 98
            AG2 = 0
        ElseIf TR2MOVES = 825 Then
            AG = 98.5
            AG2 = 0
        ElseIf TR2MOVES = 1025 Then
            AG = 92.5
            AG2 = 0
        ElseIf TR2MOVES = 1225 Then
            AG = 92.5
            AG2 = 0
        End If

        ' Panel colour is fixed for P0 and taken from option 02 or 03 for P1 and PS. Any other
        ' code, including empty, falls back to ZINKMATT.
        If ordercode.GetPart(“07”).GetOption(“01”).CurrentSignature.Presentation = “P0” Then
            strColorPanels = “RAL 9010”
        ElseIf ordercode.GetPart(“07”).GetOption(“01”).CurrentSignature.Presentation = “P1” Then
            strColorPanels = ordercode.GetPart(“07”).GetOption(“02”).CurrentSignature.Presentation
        ElseIf ordercode.GetPart(“07”).GetOption(“01”).CurrentSignature.Presentation = “PS” Then
            strColorPanels = ordercode.GetPart(“07”).GetOption(“03”).CurrentSignature.Presentation
        Else
            strColorPanels = “ZINKMATT”
        End If

        ' Frames are aluminium only for code A35; every other code uses ZINKMATT.
        If ordercode.GetPart(“04”).GetOption(“07”).CurrentSignature.Presentation = “A35” Then
            strColorFrames = “ALUMINIUMMATT”
        Else
            strColorFrames = “ZINKMATT”
        End If

        result.AddVariable(“H”, TR2MOVEH) 'HEIGHT CAR 
        result.AddVariable(“B”, TR2MOVES) 'WIDTH CAR 
        result.AddVariable(“TGES”, TGES) 'HEIGHT 
        result.AddVariable(“QRA”, QRA) 'HEIGHT FLOATING FLOOR 
        result.AddVariable(“BRA”, BRA) 'WIDTH FLOATING FLOOR HALF 
        result.AddVariable(“BQRA”, BQRA) 'WIDTH FLOATING FLOOR 
        result.AddVariable(“HRA”, HRA) 'HEIGHT OUTSIDE FLOATING FLOOR 
        result.AddVariable(“NB”, NB) 'WIDTH COUNTERBARRIER OPTION SENSING EDGE 
        result.AddVariable(“L”, L) 'WIDTH HOISTWAY COUNTERBARRIER SENSING EDGE 
        result.AddVariable(“LL”, BRMIN) 'WIDTH HOISTWAY COUNTERBARRIER S. E. O. A. LEFT 
        result.AddVariable(“LR”, BRS) 'WIDTH HOISTWAY COUNTERBARRIER S. E. O. A. RIGHT 
        result.AddVariable(“BLP”, ST)
        result.AddVariable(“ABL”, ABL) 'WIDTH TG/VT/SL/GS - COUNTER BARRIER ANGLE SENSING EDGE 
        result.AddVariable(“B1”, B1) 'WIDTH LEFT DOOR 
        result.AddVariable(“B2”, B2) 'WIDTH RIGHT DOOR 

        result.AddVariable(“BX”, BX) 'NUMBER OF SECTIONS 
        result.AddVariable(“NO”, NO) 'ADDITIONAL SECTION
        result.AddVariable(“BL1”, BL1)
        result.AddVariable(“BL2”, BL2)
        result.AddVariable(“BL3”, BL3)
        result.AddVariable(“BL4”, BL4)
        result.AddVariable(“BL5”, BL5)
        result.AddVariable(“S2”, S)
        result.AddVariable(“T”, T)
        result.AddVariable(“H1”, H1) 'HEIGTH THIN BOTTOM SHEET
        result.AddVariable(“MSH”, MSH) 'ADDITIONAL BOTTOM FRAME HORIZONTALLY 
        result.AddVariable(“MSV”, MSV) 'ADDITIONAL BOTTOM FRAME VERTICALLY 

        result.AddVariable(“BDR”, BDR) 'WIDTH ENTRY LIGHT BARRIER
        result.AddVariable(“HDR”, HDR) 'HEIGHT ENTRY LIGHT BARRIER 
        result.AddVariable(“HDR2”, HDR2) 'HEIGHT SIDE SENSOR
        result.AddVariable(“HDR3”, HDR3) 'WIDTH SIDE SENSOR

        result.AddVariable(“BZUS”, BZUS) 'WIDTH LOOP
        result.AddVariable(“FA”, FA) 'INSPECTION TRAP DOOR
        result.AddVariable(“RB”, RB) 'WIDTH TRAP DOOR
        result.AddVariable(“M”, M) 'DISTANCE INNER EDGE DOOR-HOISTWAY 
        result.AddVariable(“VX”, VX) 'X-COORDINATE ENLARGEMENT OPENING
        result.AddVariable(“VS”, VS) 'Y-COORDINATE ENLARGEMENT OPENING
        result.AddVariable(“EB”, EB) 'ENTRANCE WIDTH ACCESS OPENING
        result.AddVariable(“EH”, EH) 'ENTRANCE HEIGHT ACCESS OPENING
        result.AddVariable(“DL”, DL) 'STOPPED DROP CHASSIS
        result.AddVariable(“XD”, DLX) 'X-COORDINATE INNER EDGE DOOR STOPPED DROPCHASSIS
        result.AddVariable(“ZD”, DLZ) 'Y-COORDINATE INNER EDGE DOOR STOPPED DROPCHASSIS
        result.AddVariable(“WK”, WK) 'ANGLE RAIL/GUIDE DROP CHASSIS
        result.AddVariable(“AG”, AG) 'ANGLE/SAFETY WEDGES RAIL/GUIDE LEFT
        result.AddVariable(“AG2”, AG2) 'ANGLE/SAFETY WEDGES RAIL/GUIDE RIGHT
        ' Each colour is registered twice, once plain and once shaded, under consecutive FARBE
        ' names.
        result.AddColor(“FARBE1”, strColorPanels.ToString())
        result.AddColorShaded(“FARBE2”, strColorPanels.ToString())
        result.AddColor(“FARBE3”, strColorFrames.ToString())
        result.AddColorShaded(“FARBE4”, strColorFrames.ToString())

        Return result

    End Function


    ''' <summary>
    ''' Builds the variable set for the KU_K30 drawing from a counterweight value, a door width and
    ''' three text codes. Exported names differ from the locals: W goes out as B1, Dj as C, BX as D,
    ''' D as LS, ZU as AKT, LATX as LB, LAT as L and UB as VB.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KU_K30(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim Counterweight As Double = ordercode.GetPart(“03”).GetOption(“01”).CurrentSignature.GetValue(Of Double)()

        Dim A As Double
        Dim W As Double
        Dim Dj As Double

        Dim BX As Double = ordercode.GetPart(“03”).GetOption(“02”).CurrentSignature.GetValue(Of Double)()

        Dim H As Double
        Dim H1 As Double
        Dim D As Double
        Dim UB As Double
        Dim X As Double

        Dim LAT, AUS, ZU, LATX, PB As Integer

        Dim farbe As String

        Dim strOpeningType As String = ordercode.GetPart(“01”).GetOption(“01”).CurrentSignature.Presentation
        Dim strLatch As String = ordercode.GetPart(“01”).GetOption(“02”).CurrentSignature.Presentation
        Dim strVar3 As String = ordercode.GetPart(“06”).GetOption(“01”).CurrentSignature.Presentation

        '----------------------------
        LAT = 0
        AUS = 0
        ZU = 1
        LATX = 0
        UB = 0.0
        PB = 1

        ' All three shaft values are fixed offsets from the counterweight value; 800 gives A 760,
        ' B1 880 and C 820.
        A = Counterweight - 40
        W = Counterweight + 80
        Dj = Counterweight + 20
        D = 40

        ' Door width 200 gives H 367 and H1 = 367 − 100 − 63 = 204.
        H = BX + 167
        H1 = H - BX / 2 - 63

        farbe = “RAL 9010”

        ' LB sets the latch flag, 1 changes the colour, and 1-LB does both. Any other code keeps
        ' the flag at 0 and the colour at RAL 9010.
        If strLatch = “LB” Then
            LATX = 1
        ElseIf strLatch = “1” Then
            farbe = “RAL 7001”
        ElseIf strLatch = “1-LB” Then
            LATX = 1
            farbe = “RAL 7001”
        End If

        ' Z01–Z03 and Z00 all clear ZU and set X, but only Z01–Z03 also set AUS. Width 200 gives X
        ' 148.5. Any other code leaves ZU at 1 and X at 0.
        If strVar3 = “Z01” Or strVar3 = “Z02” Or strVar3 = “Z03” Then
            X = BX / 2 + 48.5
            ZU = 0
            AUS = 1
        ElseIf strVar3 = “Z00” Then
            ZU = 0
            X = BX / 2 + 48.5
        End If

        ' UB is looked up only when ZU was cleared, and only for the four listed widths; width 315
        ' also clears PB. Any other width keeps UB at 0 and PB at 1.
        If ZU = 0 Then
            If BX = 160 Then
                UB = 46
            ElseIf BX = 200 Then
                UB = 69
            ElseIf BX = 250 Then
                UB = 96
            ElseIf BX = 315 Then
                UB = 130
                PB = 0
            End If
        End If


        ' Only opening type L sets LAT, which is exported under the name L.
        If strOpeningType = “L” Then
            LAT = 1
        End If


        result.AddVariable(“A”, A) 'DEPTH CLEAR SHAFTSIZE
        result.AddVariable(“AKT”, ZU) 'CHECKING ACTIVE
        result.AddVariable(“AUS”, AUS) 'NOT CHECKING ACTIVE
        result.AddVariable(“B1”, W) 'WIDTH CLEAR SHAFTSIZE
        result.AddVariable(“C”, Dj) 'DISTANCE FIXING RAIL TO DOORSIDE
        result.AddVariable(“D”, BX) 'DOORWIDTH
        result.AddVariable(“H”, H) 'NET STOREY HEIGHT
        result.AddVariable(“H1”, H1) 'HEIGHT OF BTSD
        result.AddVariable(“LB”, LATX) 'LATCH
        result.AddVariable(“LS”, D) 'NOSING HEIGHT
        result.AddVariable(“L”, LAT) 'COUNTERWEIGHT SIDE
        result.AddVariable(“PB”, PB) 'POSITIVE GUIDE FOR DOOR CHARRIOR
        result.AddVariable(“VB”, UB) 'WIDTH SURROUNDINGS
        result.AddVariable(“X”, X) 'HEIGHT SURROUNDINGS

        result.AddColor(“FARBE1”, farbe.ToString())

        Return result

    End Function



End Class
