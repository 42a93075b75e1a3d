' Builds the named numeric variables and color entries for several product drawings from a
' configured order code. Each shared function reads option presentations and numeric values
' through GetPart and GetOption, derives its values through exact-match lookup tables and a few
' trigonometric formulas, and returns a new VdiVariableData filled by AddVariable, AddColor and
' AddColorShaded. The functions share no state: each works only on its own locals and the order
' code it is passed. In VARSLite_DG2 the order of steps matters, because G is overwritten several
' times and each later formula reads whichever value is current at that point. VARSLite_SC reads
' nothing from the order code and always returns the same fixed values.
Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Reads Je and Su from part 03 and presentation codes from parts 01, 04, 07 and 08, then
    ''' returns 39 variables and four color entries.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DG2(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim varData As New VdiVariableData

        ' Su is compared by exact equality against 50, 100, 150, 200, 250 and 300, so any other
        ' value leaves those tables' outputs at their defaults.
        Dim Je As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim Su As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Locals that no branch assigns keep the VB default of 0 and are exported as 0, which is
        ' the case for O, Q, J, I, C or D on many paths.
        Dim A As Double
        Dim C As Double
        Dim D As Double
        Dim F As Double
        Dim G As Double
        Dim H As Double
        Dim M, Q, I, J As Double
        Dim O As Double
        Dim P As Double
        Dim R As Double
        Dim S As Double
        Dim S2 As Double
        Dim Z As Double
        Dim AA As Double
        Dim AB As Double
        Dim AE1, AE2, AE3, AE4, AE5 As Integer
        Dim AG1, AG2, AG3 As Integer
        Dim AI As Double
        Dim AJ As Double
        Dim AK As Double
        Dim AQ As Integer
        Dim AT As Double
        Dim AU As Double
        Dim AX As Integer
        Dim AY As Integer
        Dim AW As Double
        Dim AZ As Double
        Dim CB As Double
        Dim PA1 As String
        Dim PA2 As String

        ' AQ starts at 1 and is only cleared for some part 08 codes; the other values start at
        ' zero and stay there unless a branch below sets them.
        AG1 = 0
        AG2 = 0
        AG3 = 0
        AQ = 1
        AU = 0.0
        AT = 0.0
        AZ = 0.0
        AY = 0
        S2 = 0.0
        AW = 0.0
        CB = 0.0


        ' Finish table for an empty construction code: option 13 picks G, P and AX, an empty
        ' finish also sets AY to 1, and an unlisted finish leaves all of them at 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" Then
                G = 2.8
                P = 50.0
                AX = 1
                AY = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" Then
                G = 0.75
                P = 10.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Then
                G = 0.75
                P = 20.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Then
                G = 2.3
                P = 20.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Then
                G = 0.75
                P = 30.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
                G = 2.3
                P = 30.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" Then
                G = 0.75
                P = 40.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" Then
                G = 2.8
                P = 40.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" Then
                G = 0.75
                P = 50.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" Then
                G = 2.8
                P = 60.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" Then
                G = 2.8
                P = 70.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
                G = 0.0
                P = 0.0
                AX = 0
            End If
        End If
        ' For R and RA, Su picks O, Q, J, G, CB and AW; this G replaces the one from the finish
        ' table. Only Su 250 and 300 keep O at 0 unless the code is RA, and only Su 300 sets AZ,
        ' from part 01 option 14.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
            If Su = 100.0 Then
                O = 21.0 '1.FELD
                Q = O
                J = 60.0 '3.FELD
                G = 6
                CB = 0.978148 'Schrägen Hauptweg
                AW = 0.207912 'Schrägen Hauptweg
            ElseIf Su = 150.0 Then
                O = 21.0 '1.FELD
                Q = O
                J = 65.0 '3.FELD
                G = 11.0
                CB = 0.978148 'Schrägen Hauptweg
                AW = 0.207912 'Schrägen Hauptweg
            ElseIf Su = 200.0 Then
                O = 21.0 '1.FELD
                Q = O
                J = 70.0 '3.FELD
                G = 16.0
                CB = 0.978148 'Schrägen Hauptweg
                AW = 0.207912 'Schrägen Hauptweg
                S2 = 11
            ElseIf Su = 250.0 Then
                O = 0
                Q = 24.5 '2.FELD
                J = 110.0 '3.FELD
                G = 15.0
                CB = 0.981627 '2.FELD Schrägen 
                AW = 0.190809  '2.FELD Schrägen 
                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                    O = 24.5 '1.FELD
                End If
            ElseIf Su = 300.0 Then
                O = 0
                Q = 26 '2.FELD
                J = 137 '3.FELD
                G = 23.0
                CB = 0.965926 '2.FELD Schrägen 
                AW = 0.258819  '2.FELD Schrägen 
                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                    O = 25 '1.FELD
                End If
                If ordercode.GetPart("01").GetOption("14").CurrentSignature.Presentation = "VH" Then
                    AZ = 3 '2.FELD Schrägen 
                Else
                    AZ = -0.5 '2.FELD Schrägen 
                End If
            End If
            ' Dividing by sin 90° is dividing by 1, so AJ = Q·sin 40°, AK = Q·sin 50° and AI =
            ' Q·sin 40°/sin 50°; Q = 21 gives about 13.50, 16.09 and 17.62. When no Su entry set
            ' Q, all three are 0.
            AJ = Q / Math.Sin(Math.PI / 2) * Math.Sin(40.0 * Math.PI / 180) 'gerade Diagnoallänge 2.Feld30
            AK = Q / Math.Sin(Math.PI / 2) * Math.Sin(50.0 * Math.PI / 180) 'schrägen Diagnoallänge 2.Feld30
            AI = Q / Math.Sin(50.0 * Math.PI / 180) * Math.Sin(40.0 * Math.PI / 180) 'Diagnolänge
        End If

        ' Su 50 has no entry in the previous block, so G, J and AJ are set here, after AJ was
        ' computed above, making these values final.
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA") AndAlso Su = 50.0 Then

            G = 1.0
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                J = 21.4
                AJ = 7.8
            Else
                J = 28.6
                AJ = 13.0
            End If
        End If


        ' The first test is strict, so Je = 600 gives 2, not 1; Je above 2000 leaves AG1 at 0.
        If Je < 600.0 Then
            AG1 = 1
        ElseIf Je <= 1200.0 Then
            AG1 = 2
        ElseIf Je <= 1800.0 Then
            AG1 = 3
        ElseIf Je <= 2000.0 Then
            AG1 = 4
        End If

        ' AQ is cleared for part 08 option 01 codes NO, VS and SL.
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "NO" Or ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "VS" Or ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "SL" Then
            AQ = 0
        End If


        ' A reads G as it stands here, before the BS/BL block below may replace it; R with Su 100
        ' has G = 6, giving A = 45. Other construction codes leave A at 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then

            A = 39.0 + G
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then

            A = 40.0
        End If

        ' AG3 and AG2 are set only for values strictly above 666.
        If Su > 666.0 Then
            AG3 = 1
        End If


        If Je > 666.0 Then
            AG2 = 1
        End If

        ' Same finish table as above, now for BS and BL; it overwrites G and P even after the R/RA
        ' block, so F below uses this G while A already holds the earlier one.
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS" Or ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Then

            If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" Then
                G = 2.8
                P = 50.0
                AX = 1
                AY = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" Then
                G = 0.75
                P = 10.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Then
                G = 0.75
                P = 20.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Then
                G = 2.3
                P = 20.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Then
                G = 0.75
                P = 30.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
                G = 2.3
                P = 30.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" Then
                G = 0.75
                P = 40.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" Then
                G = 2.8
                P = 40.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" Then
                G = 0.75
                P = 50.0
                AX = 0
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" Then
                G = 2.8
                P = 60.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" Then
                G = 2.8
                P = 70.0
                AX = 1
            ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
                G = 0.0
                P = 0.0
                AX = 0
            End If
        End If

        ' Applies to every construction code; for Su 300 or any unlisted value, C, D and AB stay
        ' 0.
        If Su = 50.0 Then ' Plastisit 
            C = 45.0
            D = 60.0
            AB = 21.0
        ElseIf Su = 100.0 Then
            C = 50.0
            D = 65.0
            AB = 21.0
        ElseIf Su = 150.0 Then
            C = 55.0
            D = 70.0
            AB = 21.0
        ElseIf Su = 200.0 Then
            C = 54.5
            D = 108.5
            AB = 23.0
        ElseIf Su = 250.0 Then
            C = 63.0
            D = 137.0
            AB = 23.0

        End If

        ' BS and BL override CB, AW and S2 per Su; otherwise S2 is 11 only for R/RA with Su 200
        ' and else 0. S2 is an angle in degrees in AA, where sin(S2)/sin(90 − S2) equals tan(S2):
        ' BS, Su 100, Q 21 gives ((200 − 65)/2 − 21)·tan 12° ≈ 9.88.
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS" Or ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Then
            If Su = 50.0 Then 'Seitenwegleuchte 
                CB = 0.978148 'Schrägen Hauptweg
                AW = 0.207912 'Schrägen Hauptweg
                S2 = 12.0
            ElseIf Su = 100.0 Then
                CB = 0.978148 'Schrägen Hauptweg
                AW = 0.207912 'Schrägen Hauptweg
                S2 = 12.0
            ElseIf Su = 150.0 Then
                CB = 0.978148 'Schrägen Hauptweg
                AW = 0.207912 'Schrägen Hauptweg
                S2 = 12.0
            ElseIf Su = 200.0 Then
                CB = 0.981627 'Schrägen Hauptweg
                AW = 0.190809 'Schrägen Hauptweg
                S2 = 11.0
            ElseIf Su = 250.0 Then
                CB = 0.965926 'Schrägen Hauptweg
                AW = 0.258819 'Schrägen Hauptweg
                S2 = 15.0
            End If
        End If

        ' Formeln
        AA = (((Su + 100.0 - D) / 2.0) - Q) * Math.Sin(Math.PI / 180 * S2) / Math.Sin(Math.PI / 180 * (90 - S2))
        ' R is not rounded: Je = 600 gives (600 − 33.333)/16.667 + 0.5 = 34.5, and then S = (34.5
        ' − 1)·16.667 ≈ 558.33, i.e. S always equals Je − 41.667.
        R = (Je - 33.0 - 1.0 / 3.0) / (50.0 / 3.0) + 1.0 / 2.0

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
            ' R and RA add 50, every other code adds 43.
            Z = Je + 50.0
        Else
            Z = Je + 43.0
        End If

        S = (R - 1.0) * (50.0 / 3.0)
        ' Since S = Je − 41.667, M reduces to about 45.83 for R/RA and 42.33 otherwise, whatever
        ' Je is.
        M = (Z - S) / 2.0

        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" Then
            If Je <= 557.0 Then
                AE1 = 1
                AE2 = 0
                AE3 = 0
                AE4 = 0
                AE5 = 1
            ElseIf Je <= 1257.0 Then
                AE1 = 1
                AE2 = 0
                AE3 = 1
                AE4 = 0
                AE5 = 1
            ElseIf Je <= 1857.0 Then
                AE1 = 1
                AE2 = 1
                AE3 = 0
                AE4 = 1
                AE5 = 1
                ' The divisor is 6 in this band and 4 in the next.
                I = (Z - S * 2.0) / 6.0
            ElseIf Je <= 2000.0 Then ' Faktor an diese Grenze angepasst
                AE1 = 1
                AE2 = 1
                AE3 = 1
                AE4 = 1
                AE5 = 1
                I = (Z - S * 2.0) / 4.0
            End If
        Else
            AE1 = 0
            AE2 = 0
            AE3 = 0
            AE4 = 0
            AE5 = 0
        End If

        ' The slope is tan 5°: Je = 600 gives 25 + 609 · 0.08749 ≈ 78.28.
        H = 25.0 + (Je + 9.0) * Math.Tan(5.0 * Math.PI / 180)

        ' With BS or BL, R and RA give −G − C + 1, e.g. R, Su 100, F01 gives −0.75 − 50 + 1 =
        ' −49.25, and any other code gives −33 − G.
        If ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BL" _
            Or ordercode.GetPart("01").GetOption("15").CurrentSignature.Presentation = "BS" Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                F = -G - C + 1.0
            ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                F = -G - C + 1.0
            Else
                F = -33.0 - G
            End If
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
            F = 0.0

        Else
            ' Here the test is on the presentation text "50", not on the numeric Su; codes other
            ' than R and RA leave F at 0.
            If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "50" Then
                F = 0.0
            Else
                If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
                    F = -G + 1.0
                ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
                    F = -G + 1.0
                End If
            End If
        End If

        ' ER clears AY, whichever branch had set it to 1.
        If ordercode.GetPart("08").GetOption("02").CurrentSignature.Presentation = "ER" Then
            AY = 0
        End If

        ' The first match wins: VS, then finishes F02 to F05, then finish F11, and
        ' otherwise Je + 15 and Su + 10.
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "VS" Then

            AU = Je + 25.0
            AT = Su + 25.0
        ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" _
            Or ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" _
            Or ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" _
            Or ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then

            AU = Je + 10.0
            AT = Su + 5.0
        ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then

            AU = Je + 8.0
            AT = Su + 8.0
        Else

            ' For example, Je 600 and Su 100 give AU 615 and AT 110.
            AU = Je + 15.0
            AT = Su + 10.0
        End If

        ' P1 and PS take a free color text from part 07 options 02 and 03; every branch assigns
        ' PA1, so the ToString calls below never see an unassigned value.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P0" Then
            PA1 = "RAL 9010"
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            PA1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            PA1 = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            PA1 = "ZINKMATT"
        End If

        ' Only A35 in part 04 option 07 gives aluminium; everything else falls back to zinc.
        If ordercode.GetPart("04").GetOption("07").CurrentSignature.Presentation = "A35" Then
            PA2 = "ALUMINIUMMATT"
        Else
            PA2 = "ZINKMATT"
        End If

        ' Exported keys differ from local names: "H" gets Su, "B" gets Je, "S2" gets AB, "WK" gets
        ' S2 and "M" gets H, so renaming needs care on both sides.
        varData.AddVariable("H", Su)
        varData.AddVariable("B", Je)
        varData.AddVariable("TGES", A) 'Auflagehöhe 
        varData.AddVariable("QRA", O) 'Tiefe RA aller Felder
        varData.AddVariable("BRA", J) 'Breite aller Felder
        varData.AddVariable("BQRA", Q) 'Tiefe RA beim 1. Feld
        varData.AddVariable("HRA", G) 'Höhe Aufst. RA
        varData.AddVariable("NB", R) 'Anzahl an Filtereinschüben
        varData.AddVariable("L", Z) 'Länge der Lichtbögen
        varData.AddVariable("ABL", I) '2.Bogenlängen
        varData.AddVariable("B1", S) 'Rastermaß  
        varData.AddVariable("B2", M) 'Abstand je Lichtbogen 
        varData.AddVariable("BX", AG1) 'Leidungsparemater
        varData.AddVariable("NO", AQ)
        varData.AddVariable("BL1", AE1) 'Winkel auf Blech 1
        varData.AddVariable("BL2", AE2)
        varData.AddVariable("BL3", AE3)
        varData.AddVariable("BL4", AE4)
        varData.AddVariable("BL5", AE5)
        varData.AddVariable("S2", AB) 'Strecke Schräge 
        varData.AddVariable("T", C) 'Strecke Genauigkeit und Haupweg
        varData.AddVariable("H1", D) 'Länge bzw. Höhe Genauigkeit Pf3
        varData.AddVariable("MSH", AG2) 'Mittelsteg horizontal 
        varData.AddVariable("MSV", AG3) 'Mittelsteg vertikal
        varData.AddVariable("BDR", AK)
        varData.AddVariable("HDR", AJ) 'Strecke gerade 
        varData.AddVariable("HDR2", AI)
        varData.AddVariable("HDR3", AA) 'diagonal
        varData.AddVariable("BZUS", AZ)
        varData.AddVariable("FA", AX) 'Ausschnitt Auflage
        varData.AddVariable("RB", P) 'RB = Auflage Rahmen Breite anpassung variabel
        varData.AddVariable("M", H) 'Auflage Halterung "M"
        varData.AddVariable("VX", F) 'Reihen abstand bis Auflage
        varData.AddVariable("EB", AU) 'Auflage
        varData.AddVariable("EH", AT) 'Auflage Breite der 2. Auflage Ausschnitt
        varData.AddVariable("DL", AY) ' Durchgang Leicht
        varData.AddVariable("XD", CB)
        varData.AddVariable("ZD", AW)
        varData.AddVariable("WK", S2)

        ' Each color text is added twice, once with AddColor and once with AddColorShaded, under
        ' consecutive keys.
        varData.AddColor("FARBE1", PA1.ToString)
        varData.AddColorShaded("FARBE2", PA1.ToString)
        varData.AddColor("FARBE3", PA2.ToString)
        varData.AddColorShaded("FARBE4", PA2.ToString)

        Return varData
    End Function

    ''' <summary>
    ''' Picks two positions, two sign factors and four flags from the build code in part 01 option
    ''' 05, the kind in option 06 and the length in part 02 option 01, with fixed colors.
    ''' </summary>
    Protected Friend Shared Function VARSLite_SCHOOLAIR_D(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim varData As New VdiVariableData

        Dim AX1, AX2, AY1, AY2, AZ1, AZ2, S1, S2, SBR, SBL, SQR, SQL As Double
        Dim Bauart As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation
        Dim Art As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        Dim Laenge As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' The defaults are the long layout; AZ1 and AZ2 evaluate to 78.
        AX1 = -1624.5
        AX2 = 1354.5
        AY1 = -515
        AY2 = -515
        AZ1 = 3000 - 2922
        AZ2 = 3000 - 2922
        S1 = 1
        S2 = 1
        SBR = 0
        SBL = 0
        SQR = 0
        SQL = 0

        ' Above 2770: BB flips both signs without moving, LB moves the second position and flips
        ' S2, BR does the same on the first side, and LR moves both but keeps both signs at 1.
        ' Other codes keep the defaults.
        If Laenge > 2770 Then
            If Bauart = "BB" Then
                S1 = -1
                S2 = -1
            ElseIf Bauart = "LB" Then
                AX2 = 1407.5
                AY2 = -211
                S2 = -1
            ElseIf Bauart = "BR" Then
                AX1 = -1677.5
                AY1 = -377
                S1 = -1
            ElseIf Bauart = "LR" Then
                AX1 = -1677.5
                AX2 = 1407.5
                AY1 = -377
                AY2 = -211
            End If
        Else
            ' The short layout replaces every position, with AZ at 130, and S1 and S2 stay 1 in
            ' every branch here.
            AX1 = -1057
            AX2 = 857
            AY1 = -427
            AY2 = -427
            AZ1 = 2722 - 2592
            AZ2 = 2722 - 2592
            ' B and Q move the positions to the same values and differ only in which flags they
            ' set, SBL/SBR or SQL/SQR; any other kind keeps the base short positions, even for LB,
            ' BR or LR.
            If Art = "B" Then
                If Bauart = "LB" Then
                    AX2 = 910
                    AY2 = -344.5
                    SBL = 1
                ElseIf Bauart = "BR" Then
                    AX1 = -1110
                    AY1 = -344.5
                    SBR = 1
                ElseIf Bauart = "LR" Then
                    AX1 = -1110
                    AX2 = 910
                    AY1 = -344.5
                    AY2 = -344.5
                    SBL = 1
                    SBR = 1
                End If
            ElseIf Art = "Q" Then
                If Bauart = "LB" Then
                    AX2 = 910
                    AY2 = -344.5
                    SQL = 1
                ElseIf Bauart = "BR" Then
                    AX1 = -1110
                    AY1 = -344.5
                    SQR = 1
                ElseIf Bauart = "LR" Then
                    AX1 = -1110
                    AX2 = 910
                    AY1 = -344.5
                    AY2 = -344.5
                    SQL = 1
                    SQR = 1
                End If
            End If
        End If

        varData.AddVariable("AX1", AX1)
        varData.AddVariable("AX2", AX2)
        varData.AddVariable("AY1", AY1)
        varData.AddVariable("AY2", AY2)
        varData.AddVariable("AZ1", AZ1)
        varData.AddVariable("AZ2", AZ2)
        varData.AddVariable("S1", S1)
        varData.AddVariable("S2", S2)
        varData.AddVariable("SBR", SBR)
        varData.AddVariable("SBL", SBL)
        varData.AddVariable("SQR", SQR)
        varData.AddVariable("SQL", SQL)

        ' The colors are fixed and do not depend on the order code.
        varData.AddColor("FARBE1", "RAL 9010")
        varData.AddColorShaded("FARBE2", "ZINKMATT")

        Return varData
    End Function

    ''' <summary>
    ''' Reads B and H from part 02 and returns eight values: a count and offset from H, band offsets
    ''' for option 03 "G", and two flags.
    ''' </summary>
    Protected Friend Shared Function VARSLite_NAK(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim varData As New VdiVariableData

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim A As Double
        Dim A1 As Double
        Dim A2 As Double
        Dim L As Double = 0
        Dim N As Double
        Dim S As Double

        A = 0.0
        A1 = 0.0
        A2 = 0.0
        N = 1.0
        S = 0.0

        ' L is 1 only for part 01 option 06 "L".
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "L" Then
            L = 1.0
        End If

        ' Strictly above 600, so B = 600 keeps S at 0.
        If B > 600.0 Then
            S = -1.0
        End If

        ' Exact matches only; an unlisted H keeps N at 1 and A at 0.
        If H = 270.0 Then
            N = 1.0
            A = 1.25
        ElseIf H = 510.0 Then
            N = 2.0
            A = 0.0
        ElseIf H = 755.0 Then
            N = 3.0
            A = 1.25
        ElseIf H = 1000.0 Then
            N = 4.0
            A = 2.5
        End If

        ' A1 steps by one for every 125 of B from 400 to 1000; a B outside that range, or a
        ' fractional one between bands such as 524.5, leaves A1 at 0. For the listed heights A2
        ' equals 2N + 1, e.g. 755 gives N 3 and A2 7.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "G" Then
            If B >= 400.0 AndAlso B <= 524.0 Then
                A1 = 4.0
            ElseIf B >= 525.0 AndAlso B <= 649.0 Then
                A1 = 5.0
            ElseIf B >= 650.0 AndAlso B <= 774.0 Then
                A1 = 6.0
            ElseIf B >= 775.0 AndAlso B <= 899.0 Then
                A1 = 7.0
            ElseIf B >= 900.0 AndAlso B <= 1000.0 Then
                A1 = 8.0
            End If

            If H = 270.0 Then
                A2 = 3.0
            ElseIf H = 510.0 Then
                A2 = 5.0
            ElseIf H = 755.0 Then
                A2 = 7.0
            ElseIf H = 1000.0 Then
                A2 = 9.0
            End If
        End If

        varData.AddVariable("B", B)
        varData.AddVariable("H", H)
        varData.AddVariable("A", A)
        varData.AddVariable("A1", A1)
        varData.AddVariable("A2", A2)
        varData.AddVariable("N", N)
        varData.AddVariable("S", S)
        varData.AddVariable("L", L)

        Return varData
    End Function

    ''' <summary>
    ''' Returns constant values without reading the order code; the local ALTER is exported under
    ''' the key "HALTER".
    ''' </summary>
    Protected Friend Shared Function VARSLite_SC(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim varData As New VdiVariableData

        Dim H As Double = 58.0
        Dim B As Double = 99.0
        Dim L As Double = 150.0
        Dim ALTER As Double = 0.0

        varData.AddVariable("H", H)
        varData.AddVariable("L", L)
        varData.AddVariable("B", B)
        varData.AddVariable("HALTER", ALTER)

        Return varData
    End Function
End Class
