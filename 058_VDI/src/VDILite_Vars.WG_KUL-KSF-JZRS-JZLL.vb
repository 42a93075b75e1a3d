' Turns a configured order code into named numeric variables and colour entries for four product
' variants, one shared function each. Each function reads dimensions from options of part "02" and
' style codes from parts "01", "04" and "06", maps them through fixed range tables to counts,
' spacings and offsets, and adds every result by name to a new VdiVariableData that it returns.
' The functions share no state, only read the order code and can be called in any order. A value
' that falls outside every range in a table keeps its initial value, usually 0.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

#Region "KUL"
    ''' <summary>
    ''' Reads B and H and derives the counts and spacings L, LB, LH and T1–T4. These are computed
    ''' only when option 04 of part 01 is not "U"; for "U" they all stay 0. N, SW and SK are
    ''' computed in every case.
    ''' </summary>
    Protected Friend Shared Function VARSLite_WG_KUL(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim result As New VdiVariableData()
        '*********************************************************************************************************************
        'WISPELSCHUTZ'/'SIDE PROTECTOR'
        '*********************************************************************************************************************
        'Bestellschlüssel
        'Taste 1 = Gehäuse
        'Taste 2 = Abmessungen
        'Taste 3 = Füsse
        'Taste 4 = Bohrungen
        'Taste 5 = Verstärkung
        'Taste 6 = Oberflächen
        'Taste 7 = Montage
        '*********************************************************************************************************************

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim L As Double
        Dim LH As Double
        Dim LB As Double
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim T4 As Double
        Dim SK As Double
        Dim SW As Double
        Dim N As Double

        Dim f6_4 As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.GetValue(Of String)()

        Dim b4_1 As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String)()

        '1 Fall Füße angesetzt
        '2 Fall Wisch „ohne“ keine Füße
        'Mit Füßen
        L = 0
        LH = 0
        LB = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        SK = 0
        SW = 0
        ' N is the ceiling of (H − 15) / 102.333. For example, H = 500 gives 485 / 102.333 ≈ 4.74,
        ' so N = 5. H = 15 gives 0, and a smaller H gives a value of 0 or less.
        N = (H - 15) / 102.333
        N = Math.Ceiling(N)
        If b4_1 <> "U" Then

            'erste Länge der Füsse
            L = 1
            'Berechnung längen für lochbleche
            If B + 80 >= 165 AndAlso B + 80 <= 384 Then
                LB = 1
                T2 = (B + 80) / 2
            ElseIf B + 80 >= 385 AndAlso B + 80 <= 881 Then
                LB = 2
                T1 = B - 80
                T2 = 80
            ElseIf B + 80 >= 882 AndAlso B + 80 <= 1481 Then
                LB = 3
                T1 = (B - 80) / 2
                T2 = 80
            ElseIf B + 80 >= 1482 AndAlso B + 80 <= 2081 Then
                LB = 4
                T1 = (B - 80) / 3
                T2 = 80
            ElseIf B + 80 >= 2082 AndAlso B + 80 <= 2400 Then
                LB = 5
                T1 = (B - 80) / 4
                T2 = 80
            End If
            ' In band 1, T4 is half of H + 80 and T3 stays 0. In bands 2 and 3, T3 = (H + 95) /
            ' (LH + 1) and T4 is always 7.5 more than T3. For example, H = 1500 gives H + 80 =
            ' 1580, so LH = 2, T3 ≈ 531.67 and T4 ≈ 539.17. H + 80 above 2310 leaves all three at
            ' 0.
            If H + 80 >= 166 AndAlso H + 80 <= 1319 Then
                LH = 1
                T4 = (H + 80) / 2
            ElseIf H + 80 >= 1320 AndAlso H + 80 <= 1979 Then
                LH = 2
                T3 = (H + 95) / 3
                T4 = T3 + 7.5

            ElseIf H + 80 >= 1980 AndAlso H + 80 <= 2310 Then
                LH = 3
                T3 = (H + 95) / 4
                T4 = T3 + 7.5
            End If
        End If
        'Wisch durchgehend
        'Berechnung für SW *****************************************************************************************
        If B + 80 > 1280 Then
            SW = 1
        End If
        'Lochanzahl im Füßen
        If B >= 997 AndAlso B < 1601 Then
            SK = 1
        ElseIf B >= 1601 Then
            SK = 2
        End If

        ' This literal stays as the colour when the surface code is none of P1, S2, S3 or PS. For
        ' P1 and PS the colour is the presentation text of option 02 or 03 of part 06, not a fixed
        ' value.
        Dim Farbe1 As String = "RAL 9010"

        If f6_4 = "P1" Then
            Farbe1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf f6_4 = "S2" Or f6_4 = "S3" Then
            Farbe1 = "CHROMPOLIERT"
        ElseIf f6_4 = "PS" Then
            Farbe1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        End If

        result.AddVariable("B", B)
        result.AddVariable("H", H)
        result.AddVariable("L", L)
        result.AddVariable("LH", LH)
        result.AddVariable("LB", LB)
        result.AddVariable("T1", T1)
        result.AddVariable("T2", T2)
        result.AddVariable("T3", T3)
        result.AddVariable("T4", T4)
        result.AddVariable("SK", SK)
        result.AddVariable("SW", SW)
        result.AddVariable("N", N)

        result.AddColor("Farbe1", Farbe1)

        Return result
    End Function
#End Region


#Region "KSF"
    ''' <summary>
    ''' Reads B, H and T plus the presentation of option 03 of part 01. It sets a pair of count and
    ''' spacing values for B and another for T, and picks one of two fixed colours.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KSF(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim result As New VdiVariableData()

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim T As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim f1_3 As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        Dim LAB As Double
        Dim LAT As Double
        Dim LDB As Double
        Dim LDT As Double

        ' This is an exact Double comparison, so only 405 itself selects 3 / 71.5. Every other B,
        ' including values far outside any expected size, gets 5 / 112.
        If (B = 405) Then
            LAB = 3
            LDB = 71.5
        Else
            LAB = 5
            LDB = 112
        End If
        ' T has three outcomes: exactly 405, exactly 710, or anything else. The last case gives
        ' LAT = 7 and LDT = 76.
        If (T = 405) Then
            LAT = 3
            LDT = 71.5
        ElseIf (T = 710) Then
            LAT = 5
            LDT = 112
        Else
            LAT = 7
            LDT = 76
        End If
        '*******************************************************************************************************


        Dim FARBE1 As String
        '*********************************************************************************************************************

        If (f1_3 = "SPC") Then
            FARBE1 = "RAL 9010"
        Else
            FARBE1 = "ALUMINIUMMATT"
        End If

        result.AddVariable("B", B)
        result.AddVariable("H", H)
        result.AddVariable("T", T)
        result.AddVariable("LAB", LAB)
        result.AddVariable("LAT", LAT)
        result.AddVariable("LDB", LDB)
        result.AddVariable("LDT", LDT)

        result.AddColor("FARBE1", FARBE1.ToString())

        Return result
    End Function
#End Region


#Region "JZRS"
    Protected Friend Shared Function VARSLite_JZRS(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim result As New VdiVariableData()

        Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        '**************************Tabelação******************************************************************
        Dim Y As Double = 0
        Dim N As Double
        Dim NS As Double = 0
        Dim Z1 As Double
        Dim LNB As Double
        Dim LNH As Double
        Dim LAB As Double
        Dim LAH As Double
        Dim J As Int32 = 0
        Dim I As Int32 = 0
        Dim f1_1 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        '7 Multiplos Espelho Sonoro
        If H >= 345 And H <= 461 Then
            LNH = 2
        ElseIf H >= 462 And H <= 711 Then
            LNH = 3
        ElseIf H >= 712 And H <= 961 Then
            LNH = 4
        ElseIf H >= 962 And H <= 1211 Then
            LNH = 5
        ElseIf H >= 1212 And H <= 1461 Then
            LNH = 6
        ElseIf H >= 1462 And H <= 1711 Then
            LNH = 7
        ElseIf H >= 1712 And H <= 1961 Then
            LNH = 8
        ElseIf H >= 1962 And H <= 1998 Then
            LNH = 9
        End If
        ' This has the same 250-wide banding as LNH, starting at 400. A B outside 400–2000 leaves
        ' LNB at 0.
        If B >= 400 And B <= 537 Then
            'Verificar a quantidade de Espelhos
            LNB = 2
        ElseIf B >= 538 And B <= 787 Then
            LNB = 3
        ElseIf B >= 788 And B <= 1037 Then
            LNB = 4
        ElseIf B >= 1038 And B <= 1287 Then
            LNB = 5
        ElseIf B >= 1288 And B <= 1537 Then
            LNB = 6
        ElseIf B >= 1538 And B <= 1787 Then
            LNB = 7
        ElseIf B >= 1788 And B <= 2000 Then
            'Verificar a quantidade de Espelhos
            LNB = 8
        End If
        ' LAH = (LNH − 1) × 125, so LNH = 4 gives 375. An unmatched band (0) gives −125, and the
        ' same holds for LAB.
        LAH = LNH * 125 - 125
        LAB = LNB * 125 - 125
        'Definição do Módulo e Valor Y
        If H >= 345 And H <= 509 Then
            N = 2
            If H - 345 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
        ElseIf H >= 510 And H <= 674 Then
            N = 3
            If H - 510 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            NS = 1
        ElseIf H >= 675 And H <= 839 Then
            N = 4
            If H - 675 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
        ElseIf H >= 840 And H <= 1004 Then
            N = 5
            If H - 840 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            NS = 1
        ElseIf H >= 1005 And H <= 1169 Then
            N = 6
            If H - 1005 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
        ElseIf H >= 1170 And H <= 1334 Then
            N = 7
            If H - 1170 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            NS = 1
        ElseIf H >= 1335 And H <= 1499 Then
            N = 8
            If H - 1335 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
        ElseIf H >= 1500 And H <= 1664 Then
            N = 9
            If H - 1500 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            NS = 1
        ElseIf H >= 1665 And H <= 1829 Then
            N = 10
            If H - 1665 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
        ElseIf H >= 1830 And H <= 1994 Then
            N = 11
            If H - 1830 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            NS = 1
        ElseIf H >= 1995 Then
            N = 12
            If H - 1995 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If

        End If


        '*********************************************************************************************************************
        'Módulos******************************************************

        If f1_1 = "L" Then
            J = 1
            Z1 = -1
        Else
            I = 1
            Z1 = 1
        End If

        result.AddVariable("H", H)
        result.AddVariable("B", B)
        result.AddVariable("Y", Y)
        result.AddVariable("N", N)
        result.AddVariable("NS", NS)
        result.AddVariable("J", J)
        result.AddVariable("I", I)
        result.AddVariable("Z1", Z1)
        result.AddVariable("LNB", LNB)
        result.AddVariable("LNH", LNH)
        result.AddVariable("LAB", LAB)
        result.AddVariable("LAH", LAH)

        Return result
    End Function
#End Region


#Region "JZLL"
    ''' <summary>
    ''' Works like the JZRS function, with bands extended down to 180. It also halves oversized H
    ''' and B, computes an offset K and a value X that is published as "A", a flag BR, and two
    ''' colour entries.
    ''' </summary>
    Protected Friend Shared Function VARSLite_JZLL(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim result As New VdiVariableData()

        Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        Dim K As Double
        Dim X As Double = 66
        Dim Y As Double = 0
        Dim N, NS As Double
        Dim S As Int32 = 1
        Dim J, I, F As Int32
        Dim BR As Int32 = 1
        Dim Z1 As Double

        Dim PB1 As Double
        Dim LNB As Double
        Dim LNH As Double
        Dim LAB As Double
        Dim LAH As Double

        ' PB1 uses B before the reduction below, so it reflects the ordered value. For example, B
        ' = 800 gives 403.
        PB1 = B / 2 + 3

        Dim f1_6 As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        Dim f4_1 As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        '******************************************************************************************************************************
        Dim FARBE2 As String
        Dim FARBE1 As String

        ' Oversized sizes are folded before any lookup, and the folded H and B are also the values
        ' published. For example, H = 2400 becomes (2400 − 76) / 2 = 1162, which falls in the N =
        ' 6 band. B = 2400 becomes (2400 − 150) / 2 = 1125.
        If H > 1995 Then
            H = H - 76
            H = H / 2
        End If
        If B > 2000 Then
            B = B - 150
            B = B / 2
        End If
        'Tamanho da largura 
        If H >= 180 And H <= 211 Then
            LNH = 1
        ElseIf H >= 212 And H <= 461 Then
            LNH = 2
        ElseIf H >= 462 And H <= 711 Then
            LNH = 3
        ElseIf H >= 712 And H <= 961 Then
            LNH = 4
        ElseIf H >= 962 And H <= 1211 Then
            LNH = 5
        ElseIf H >= 1212 And H <= 1461 Then
            LNH = 6
        ElseIf H >= 1462 And H <= 1711 Then
            LNH = 7
        ElseIf H >= 1712 And H <= 1961 Then
            LNH = 8
        ElseIf H >= 1962 And H <= 1995 Then
            LNH = 9
        End If


        'Tamanho da Profundidade
        If B >= 200 And B <= 287 Then
            LNB = 1
        ElseIf B >= 288 And B <= 537 Then
            LNB = 2
        ElseIf B >= 538 And B <= 787 Then
            LNB = 3
        ElseIf B >= 788 And B <= 1037 Then
            LNB = 4
        ElseIf B >= 1038 And B <= 1287 Then
            LNB = 5
        ElseIf B >= 1288 And B <= 1537 Then
            LNB = 6
        ElseIf B >= 1538 And B <= 1787 Then
            LNB = 7
        ElseIf B >= 1788 And B <= 2000 Then
            LNB = 8
        End If


        LAH = LNH * 125 - 125
        LAB = LNB * 125 - 125
        '---------------------**Módulos**------------------------
        If H >= 180 And H <= 344 Then
            N = 1
            S = 0
            If H - 180 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = 0
        ElseIf H >= 345 And H <= 509 Then


            N = 2
            If H - 345 > 2 Then

                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
        ElseIf H >= 510 And H <= 674 Then

            N = 3
            If H - 510 > 2 Then
                Y = (H - (N * 165) - 15) / 2
                NS = 1
            End If
            K = (H / 2) - Y - 255
            NS = 1
        ElseIf H >= 675 And H <= 839 Then
            N = 4
            If H - 675 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
        ElseIf H >= 840 And H <= 1004 Then
            N = 5
            If H - 840 > 2 Then
                Y = ((H) - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
            NS = 1
        ElseIf H >= 1005 And H <= 1169 Then
            N = 6
            If H - 1005 > 2 Then

                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
        ElseIf H >= 1170 And H <= 1334 Then

            N = 7
            If H - 1170 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
            NS = 1
        ElseIf H >= 1335 And H <= 1499 Then
            N = 8
            If H - 1335 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
        ElseIf H >= 1500 And H <= 1664 Then
            N = 9
            If H - 1500 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
            NS = 1
        ElseIf H >= 1665 And H <= 1829 Then
            N = 10
            If H - 1665 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
        ElseIf H >= 1830 And H <= 1994 Then
            N = 11
            If H - 1830 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
            NS = 1
        ElseIf H >= 1995 Then
            N = 12
            If H - 1995 > 2 Then
                Y = (H - (N * 165) - 15) / 2
            End If
            K = (H / 2) - Y - 255
        End If
        'TOMADA EMBUTIDA*****************************************************************************************************************************

        If f4_1 <> "" And f4_1 <> "Z04" And f4_1 <> "Z05" And f4_1 <> "Z06" And f4_1 <> "Z07" _
            And f4_1 <> "ZS99" And f4_1 <> "ZS991" And f4_1 <> "ZS992" Then
            If N = 1 Then
                K = 0
            Else
                K = H / 2 - Y - 255
            End If

        End If

        ' Every branch overwrites the initial 66. The ZS99 variants get their own values. Any
        ' other code, including empty, gets 62 when option 02 of part 01 is "A2", and 66
        ' otherwise.
        If f4_1 = "ZS99" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
                X = 216
            Else
                X = 286
            End If

        ElseIf f4_1 = "ZS991" Then
            X = 73
        ElseIf f4_1 = "ZS992" Then
            X = 106
        Else
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
                X = 62
            Else
                X = 66
            End If
            
        End If
        'Módulos******************************************************
        If f1_6 = "L" Then
            J = 1
            F = -1
            Z1 = -1
        Else
            I = 1
            F = 1
            Z1 = 1
        End If
        '*********************************************************************
        If f4_1 = "Z04" Or f4_1 = "Z05" Or f4_1 = "Z06" Or f4_1 = "Z07" _
            Or f4_1 = "Z13" Or f4_1 = "Z15" Or f4_1 = "Z17" Or f4_1 = "Z19" Or f4_1 = "Z21" Or f4_1 = "ZS21" Or f4_1 = "ZS22" _
            Or f4_1 = "ZF01" Or f4_1 = "ZF02" Or f4_1 = "ZF03" Or f4_1 = "ZF04" Or f4_1 = "ZF05" Or f4_1 = "ZF06" Or f4_1 = "ZF07" _
            Or f4_1 = "ZF08" Or f4_1 = "ZF09" Or f4_1 = "ZF10" Or f4_1 = "ZF11" Or f4_1 = "ZF12" Or f4_1 = "ZF13" Or f4_1 = "ZF14" _
            Or f4_1 = "ZF15" Then
            If H >= 180 And H <= 344 Then
                BR = 0
            End If
        End If
        'Primeira cor
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        Else
            FARBE1 = "ZINKMATT"
        End If

        FARBE2 = FARBE1


        result.AddColor("FARBE1", FARBE1.ToString())
        result.AddColorShaded("FARBE2", FARBE2.ToString)

        result.AddVariable("H", H)
        result.AddVariable("K", K)
        result.AddVariable("F", F)
        result.AddVariable("B", B)
        result.AddVariable("Y", Y)
        result.AddVariable("N", N)
        result.AddVariable("NS", NS)
        result.AddVariable("S", S)
        result.AddVariable("J", J)
        result.AddVariable("I", I)
        result.AddVariable("PB1", PB1)
        result.AddVariable("Z1", Z1)
        ' The value computed in X is stored under the name "A".
        result.AddVariable("A", X)
        result.AddVariable("BR", BR)
        result.AddVariable("LNB", LNB)
        result.AddVariable("LNH", LNH)
        result.AddVariable("LAB", LAB)
        result.AddVariable("LAH", LAH)

        Return result
    End Function
#End Region

End Class
