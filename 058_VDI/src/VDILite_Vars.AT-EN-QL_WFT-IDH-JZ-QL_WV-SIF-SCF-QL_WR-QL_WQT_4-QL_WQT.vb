' Builds the per-product variable sets for the VDI Lite drawings. Each Shared function reads
' dimensions and option presentations from fixed part and option codes of one order code, derives
' numeric values and a color name from them, and returns a freshly created VdiVariableData filled
' through AddVariable, AddColor and, in most functions, AddColorShaded. The functions share no
' fields and call each other nowhere, so each can be called alone and in any order. Most choose
' the color the same way: a preset name by default, replaced by the presentation of another option
' of the same part when the first option selects it.
Partial Public Class VDILite_Vars

#Region "APPROVAL SITE WP/TUEV"

    ''' <summary>
    ''' Reads width and height from part 09 and derives step values from them. Those are flags MS
    ''' and MS2 and spacing AB, plus RB1 from the part 11 and part 07 choices. The width is
    ''' published under the name L, not B.
    ''' </summary>
    Protected Friend Shared Function VARSLite_AT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Double
        Dim H As Double
        Dim RB As Double
        Dim RB1 As Double
        Dim MS As Double
        Dim AB As Double
        Dim MS2 As Double

        Dim strAusbau As String
        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        ' Width and height come from part 09 options 01 and 02, unlike the other functions here,
        ' which read part 02.
        B = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' RB is a constant 27 and does not depend on any order code value.
        RB = 27

        ' MS is 1 only for widths strictly above 625, so a width of exactly 625 still gives 0.
        If B > 625 Then
            MS = 1
        Else
            MS = 0
        End If

        ' AB steps from 75 to 85 strictly above 825; for example, B = 825 gives 75 and B = 826
        ' gives 85.
        If B > 825 Then
            AB = 85
        Else
            AB = 75
        End If

        ' MS2 flags heights strictly above 225.
        If H > 225 Then
            MS2 = 1
        Else
            MS2 = 0
        End If

        strAusbau = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation

        ' RB1 is 27 for "none", "A11" or "B11" and 19 for any other strAusbau presentation,
        ' including an empty one.
        If strAusbau = "none" Or strAusbau = "A11" Or strAusbau = "B11" Then
            RB1 = 27
        Else
            RB1 = 19
        End If

        ' This check runs after the strAusbau test, so "EF" in part 07 forces RB1 back to 27
        ' whatever strAusbau held.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "EF" Then
            RB1 = 27
        End If

        ' P1 takes the color name from part 12 option 02, P0 fixes "RAL 9010", and every other
        ' presentation falls back to "ALUMINIUMMATT".
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            strColor = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
            strColor = "RAL 9010"
        Else
            strColor = "ALUMINIUMMATT"
        End If

        ' B is published as L here; the other functions publish their width as B.
        response.AddVariable("L", B)
        response.AddVariable("H", H)
        response.AddVariable("AB", AB)
        response.AddVariable("RB", RB)
        response.AddVariable("RB1", RB1)
        response.AddVariable("MS", MS)
        response.AddVariable("MS2", MS2)

        ' The same color name feeds both the plain FARBE1 entry and the shaded FARBE2 entry.
        response.AddColor("FARBE1", strColor.ToString())
        response.AddColorShaded("FARBE2", strColor.ToString())

        Return response

    End Function

#End Region

#Region "EN QL+WQ+QT (ENS+ENSA)"

    ''' <summary>
    ''' Reads width and height from part 02, turns two exact matches into the 0/1 flags DS and X,
    ''' and picks one of two fixed color names.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EN(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Double
        Dim H As Double
        Dim DS As Int32
        Dim X As Int32

        Dim strColor As String = String.Empty

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        DS = 0
        X = 0

        ' DS becomes 1 only when part 01 option 01 presents exactly "D".
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
            DS = 1
        End If

        ' X flags only a height of exactly 100; any other height, including 100.5, leaves it at 0.
        If H = 100 Then
            X = 1
        End If

        ' Only P1 switches to "RAL 7001"; any other presentation gives "ZINKMATT". No option value
        ' is read as a color name here.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
            strColor = "RAL 7001"
        Else
            strColor = "ZINKMATT"
        End If

        ' Only a plain color is added; this function adds no shaded FARBE2 entry.
        response.AddColor("FARBE1", strColor.ToString())

        response.AddVariable("B", B)
        response.AddVariable("H", H)
        response.AddVariable("DS", DS)
        response.AddVariable("X", X)

        Return response

    End Function

#End Region

#Region "QL+WFT"

    ''' <summary>
    ''' Combines the nominal B, H and T with the three built sizes from part 02 options 04, 05 and
    ''' 07. Each built size is reduced by 2. It also turns the execution code into the two flags Z1
    ''' and Z2.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WFT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim Z1 As Int32
        Dim Z2 As Int32

        Dim B As Double
        Dim H As Double
        Dim T As Double
        Dim TA As Double
        Dim BA As Double
        Dim DA As Double

        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        Dim strExecution As String
        Dim dblBaughoeheA As Double
        Dim dblBaubreiteA As Double
        Dim dblBaustaerkeA As Double
        Dim strProfilausfuehrung As String

        ' strExecution drives Z1 and Z2 below, and strProfilausfuehrung drives the color choice.
        strExecution = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        dblBaughoeheA = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        dblBaubreiteA = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        dblBaustaerkeA = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        strProfilausfuehrung = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        Z1 = 0
        Z2 = 0

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' BA, TA and DA are each the read value minus 2, for example a value of 600 in option 04
        ' gives BA = 598.
        BA = dblBaughoeheA - 2
        TA = dblBaubreiteA - 2
        DA = dblBaustaerkeA - 2

        ' "RAL 9010" is the default and stays whenever strProfilausfuehrung is none of P1, PS or
        ' A2.
        strColor = "RAL 9010"

        ' "2L" sets only Z1, "2R" sets only Z2, "3" sets both, and any other code leaves both at
        ' 0.
        If strExecution = "2L" Then
            Z1 = 1
        ElseIf strExecution = "2R" Then
            Z2 = 1
        ElseIf strExecution = "3" Then
            Z1 = 1
            Z2 = 1
        End If

        ' P1 and PS read the color name from different options of part 05 (02 and 03), while A2
        ' uses a fixed name.
        If strProfilausfuehrung = "P1" Then
            strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf strProfilausfuehrung = "PS" Then
            strColor = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf strProfilausfuehrung = "A2" Then
            strColor = "ALUMINIUMPOLIERT"
        End If

        ' The color keys in this function are written "Farbe1" and "Farbe2", while other functions
        ' here use "FARBE1" and "FARBE2".
        response.AddVariable("Z1", Z1)
        response.AddVariable("Z2", Z2)

        response.AddVariable("B", B)
        response.AddVariable("H", H)
        response.AddVariable("T", T)

        response.AddVariable("DA", DA)
        response.AddVariable("BA", BA)
        response.AddVariable("TA", TA) '! ANALOG T

        response.AddColor("Farbe1", strColor.ToString())
        response.AddColorShaded("Farbe2", strColor.ToString())

        Return response

    End Function

#End Region

#Region "IDH"

    ''' <summary>
    ''' Derives three lengths from the width by fixed offsets, a distance A that changes for one
    ''' exact width, and a flag Z from the WT option.
    ''' </summary>
    Protected Friend Shared Function VARSLite_IDH(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim A As Double
        Dim LN As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim Z As Int32

        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        Dim dblBreite As Double
        Dim strProfilausfuehrung As String

        dblBreite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        strProfilausfuehrung = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        A = 835
        ' For a width of 1000 the offsets give LN = 974, L1 = 1230 and L2 = 1286.
        LN = dblBreite - 26
        Z = 0
        L1 = dblBreite + 230
        L2 = dblBreite + 286
        strColor = "ZINKMATT"

        ' Only a width of exactly 2500 switches A from 835 to 1235; all other widths keep 835.
        If dblBreite = 2500 Then
            A = 1235
        End If

        ' Option WT is option 02 of part 01, between the coil count (01) and the cable side (03).
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "WT" Then
            Z = 1
        End If

        ' P0 gives "RAL 9010", P1 reads the name from part 05 option 02, and anything else keeps
        ' "ZINKMATT".
        If strProfilausfuehrung = "P0" Then
            strColor = "RAL 9010"
        ElseIf strProfilausfuehrung = "P1" Then
            strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        response.AddVariable("LN", LN)
        response.AddVariable("L1", L1)
        response.AddVariable("L2", L2)
        response.AddVariable("A", A)
        response.AddVariable("Z", Z)

        response.AddColor("Farbe1", strColor.ToString())
        response.AddColorShaded("Farbe2", strColor.ToString())

        Return response

    End Function

#End Region

#Region "JZ(JZPS)"

    ''' <summary>
    ''' Derives the JZ grid values from height and width. LNH and LNB are band indices of the
    ''' original sizes, and LAH and LAB come from them. For sizes above 1995 or 2000, H and B are
    ''' reduced and halved before N, Y and K are found. The opening direction, the Schloss code and
    ''' the Bearbeitungsart then set the flags, K and the published A.
    ''' </summary>
    Protected Friend Shared Function VARSLite_JZ(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim H As Double
        Dim B As Double
        Dim N As Double
        Dim NS As Double
        Dim DA As Double = 68.5
        Dim Z1 As Double
        Dim PB1 As Double
        Dim Y As Double = 0
        Dim K As Double
        Dim S As Integer = 0
        Dim LNH As Double
        Dim LNB As Double
        Dim LAH As Double
        Dim LAB As Double
        Dim J As Int32
        Dim I As Int32
        Dim F As Int32
        Dim FARBE1 As String

        ' NS starts at 0 and is only raised to 1 in some of the height bands below.
        NS = 0

        Dim strOeffnung As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim strSchloss As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        Dim strBearbeitungsart As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' PB1 uses the original width, because B is only halved further down; a width of 1000
        ' gives 503.
        PB1 = ((B / 2) + 3)

        'HOEHEN

        'LICHTMASSHOEHE
        If H >= 180 And H <= 211 Then
            ' LNH counts 250-wide height bands from 212 upward. From 1996 it restarts at 5 with
            ' 500-wide bands, so a doubled height maps to an index of similar size.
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
        ElseIf H >= 1996 And H <= 2496 Then
            LNH = 5
        ElseIf H >= 2497 And H <= 2996 Then
            LNH = 6
        ElseIf H >= 2997 And H <= 3496 Then
            LNH = 7
        ElseIf H >= 3497 And H <= 3996 Then
            LNH = 8
        ElseIf H >= 3997 And H <= 4066 Then
            LNH = 9
        End If

        'LICHTMASSBREITE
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
        ElseIf B >= 2001 And B <= 2074 Then
            LNB = 4
        ElseIf B >= 2075 And B <= 2574 Then
            LNB = 5
        ElseIf B >= 2575 And B <= 3074 Then
            LNB = 6
        ElseIf B >= 3075 And B <= 3574 Then
            LNB = 7
        ElseIf B >= 3575 And B <= 4150 Then
            LNB = 8
        End If

        ' A size outside every band, or one falling between two integer bounds such as 211.5,
        ' leaves the index at 0, so that LAH or LAB becomes -125. For example, H = 2100 lies in
        ' the 1996 to 2496 band, giving LNH = 5 and LAH = 500.
        LAH = (LNH * 125) - 125
        LAB = (LNB * 125) - 125

        ' This must run after the LNH and LNB tables, which use the unreduced height and width.
        ' For example, H = 2100 becomes (2100 - 76) / 2 = 1012.
        If H > 1995 Then
            H = H - 76
            H = H / 2
        End If

        ' Widths above 2000 become (B - 150) / 2, so 2150 becomes 1000, and this halved B is what
        ' gets published.
        If B > 2000 Then
            B = B - 150
            B = B / 2
        End If

        ' Each band is 165 wide, and N is the count of 165 steps that fit. A height below 180
        ' matches no band and leaves N, Y and K at 0.
        If H >= 180 And H <= 344 Then
            N = 1
            If (H - 180) > 2 Then
                ' Y stays 0 when H lies no more than 2 above the band start. Otherwise it is half
                ' the rest after N × 165 and 15; for H = 200, Y = (200 - 165 - 15) / 2 = 10.
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = 0
        ElseIf H >= 345 And H <= 509 Then
            N = 2
            If (H - 345) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            ' K subtracts an offset that grows in steps of 165 every two bands (90, 255, 420,
            ' ...). For the reduced H = 1012 in band N = 6, Y = 3.5 and K = 506 - 3.5 - 420 =
            ' 82.5.
            K = H / 2 - Y - 90
            If strOeffnung = "S" Then
                S = 1
            End If
        ElseIf H >= 510 And H <= 674 Then
            N = 3
            If (H - 510) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
                ' In band N = 3, NS is raised both by a height more than 2 above 510 and by an
                ' opening of "S". For bands 5, 7, 9 and 11, only the "S" opening raises NS.
                NS = 1
            End If
            K = H / 2 - Y - 90
            If strOeffnung = "S" Then
                S = 1
                NS = 1
            End If
        ElseIf H >= 675 And H <= 839 Then
            N = 4
            If (H - 675) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 255
            If strOeffnung = "S" Then
                S = 1
            End If
        ElseIf H >= 840 And H <= 1004 Then
            N = 5
            If (H - 840) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 420
            If strOeffnung = "S" Then
                S = 1
                NS = 1
            End If
        ElseIf H >= 1005 And H <= 1169 Then
            N = 6
            If (H - 1005) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 420
            If strOeffnung = "S" Then
                S = 1
            End If
        ElseIf H >= 1170 And H <= 1334 Then
            N = 7
            If (H - 1170) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 585
            If strOeffnung = "S" Then
                S = 1
                NS = 1
            End If
        ElseIf H >= 1335 And H <= 1499 Then
            N = 8
            If (H - 1335) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 585
            If strOeffnung = "S" Then
                S = 1
            End If
        ElseIf H >= 1500 And H <= 1664 Then
            N = 9
            If (H - 1500) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 750
            If strOeffnung = "S" Then
                S = 1
                NS = 1
            End If
        ElseIf H >= 1665 And H <= 1829 Then
            N = 10
            If (H - 1665) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 750
            If strOeffnung = "S" Then
                S = 1
            End If
        ElseIf H >= 1830 And H <= 1994 Then
            N = 11
            If (H - 1830) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 915
            If strOeffnung = "S" Then
                S = 1
                NS = 1
            End If
        ElseIf H >= 1995 Then
            ' This open-ended band catches every remaining height from 1995 up, including halved
            ' values.
            N = 12
            If (H - 1995) > 2 Then
                Y = (((H - (N * 165)) - 15) / 2)
            End If
            K = H / 2 - Y - 915
            If strOeffnung = "S" Then
                S = 1
            End If
        End If

        ' Any Bearbeitungsart other than an empty one and the seven listed codes overrides the
        ' band's K. It gives K = 0 when N = 1 and H / 2 - Y - 255 for every other N.
        If strBearbeitungsart <> "" And strBearbeitungsart <> "Z04" And strBearbeitungsart <> "Z05" And strBearbeitungsart <> "Z06" And strBearbeitungsart <> "Z07" And strBearbeitungsart <> "ZS99" And strBearbeitungsart <> "ZS991" And strBearbeitungsart <> "ZS992" Then
            If N = 1 Then
                K = 0
            Else
                K = H / 2 - Y - 255
            End If
        End If

        ' DA keeps its initial 68.5 unless the Bearbeitungsart is one of the ZS99 codes. Two of
        ' those also depend on whether part 01 option 02 presents "A2".
        If strBearbeitungsart = "ZS99" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
                DA = 226
            Else
                DA = 291
            End If
        ElseIf strBearbeitungsart = "ZS991" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
                DA = 81
            Else
                DA = 74
            End If
        ElseIf strBearbeitungsart = "ZS992" Then
            DA = 96
        End If

        If strSchloss = "L" Then
            J = 1
            F = -1
            Z1 = -1
        Else
            I = 1
            F = 1
            Z1 = 1
        End If

        ' P1 and PS take the color name from part 06 options 02 and 03, and everything else uses
        ' "ZINKMATT"; this color gets no shaded entry.
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        Else
            FARBE1 = "ZINKMATT"
        End If

        response.AddColor("FARBE1", FARBE1.ToString())

        ' H and B are published after any halving above, whereas LNH, LNB, LAH, LAB and PB1
        ' reflect the original sizes.
        response.AddVariable("H", H)
        response.AddVariable("K", K)
        response.AddVariable("F", F)
        response.AddVariable("B", B)
        response.AddVariable("Y", Y)
        response.AddVariable("N", N)
        response.AddVariable("NS", NS)
        response.AddVariable("S", S)
        response.AddVariable("J", J)
        response.AddVariable("I", I)
        response.AddVariable("PB1", PB1)
        response.AddVariable("Z1", Z1)
        ' The local DA is published under the name A.
        response.AddVariable("A", DA)
        response.AddVariable("LNB", LNB)
        response.AddVariable("LNH", LNH)
        response.AddVariable("LAB", LAB)
        response.AddVariable("LAH", LAH)

        Return response

    End Function

#End Region

#Region "QL+WV(WVS)"

    ''' <summary>
    ''' Reads the nominal sizes and D1 from part 02, derives D = D1 - 2, and maps four exact D
    ''' values to a distance A with 75 as the default.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WV(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Double
        Dim T As Double
        Dim H As Double
        Dim D As Double
        Dim A As Double
        Dim D1 As Double

        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)

        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        A = 75
        ' D keeps D1 as well, and both are published, so D1 = 200 gives D = 198.
        D = D1 - 2

        ' The four matches correspond to D1 values of 160, 200, 250 and 315; for example, D1 = 250
        ' gives D = 248 and A = 137. Any other D1 leaves A at 75.
        If D = 158 Then
            A = 90
        ElseIf D = 198 Then
            A = 125
        ElseIf D = 248 Then
            A = 137
        ElseIf D = 313 Then
            A = 180
        End If

        ' P1 and PS take the color name from part 05 options 02 and 03, A2 fixes
        ' "ALUMINIUMPOLIERT", and every other presentation falls back to "RAL 9010".
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            strColor = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            strColor = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            strColor = "RAL 9010"
        End If

        response.AddColor("FARBE1", strColor.ToString())
        response.AddColorShaded("FARBE2", strColor.ToString())

        response.AddVariable("B", B)
        response.AddVariable("T", T)
        response.AddVariable("H", H)
        response.AddVariable("D", D)
        response.AddVariable("A", A)
        response.AddVariable("D1", D1)

        Return response

    End Function

#End Region

#Region "SIF(SIFA)"

    ''' <summary>
    ''' Works from the counts NH and NV in part 02. It maps NH through a width table to B, takes H
    ''' as NV times 610, and derives the whole-number counts NH0 and NV0. TS is the gap between B
    ''' and NH × 610.
    ''' </summary>
    Protected Friend Shared Function VARSLite_SIF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Int32
        Dim H As Int32
        Dim STEG As Int32

        Dim NH As Double
        Dim NH0 As Double
        Dim NV As Double
        Dim NV0 As Double

        Dim TS As Double
        Dim T As Double

        Dim strColor As String = String.Empty

        Dim mStrSockelhoehe As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        NH = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        NV = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        NH0 = NH
        NV0 = NV

        B = 610
        ' H is a 32-bit integer, so CInt rounds the product; for NV = 2.5 the product is exactly
        ' 1525.
        H = CInt(NV * 610)
        STEG = 1
        T = 80
        strColor = "ZINKMATT"

        ' Only these exact half values lose 0.5, so NH = 2.5 gives NH0 = 2. Any other value, such
        ' as 2.25, is copied unchanged.
        If NH = 1.5 Or NH = 2.5 Or NH = 3.5 Or NH = 4.5 Or NH = 5.5 Then
            NH0 = NH - 0.5
        End If

        ' The NV list stops at 4.5, so NV = 5.5 keeps NV0 = 5.5.
        If NV = 1.5 Or NV = 2.5 Or NV = 3.5 Or NV = 4.5 Then
            NV0 = NV - 0.5
        End If

        ' An NH that is not in this table, such as 1 or 7, keeps the default B = 610.
        If NH = 1.5 Then
            B = 919
        ElseIf NH = 2 Then
            B = 1225
        ElseIf NH = 2.5 Then
            B = 1535
        ElseIf NH = 3 Then
            B = 1840
        ElseIf NH = 3.5 Then
            B = 2145
        ElseIf NH = 4 Then
            B = 2450
        ElseIf NH = 4.5 Then
            B = 2763
        ElseIf NH = 5 Then
            B = 3068
        ElseIf NH = 5.5 Then
            B = 3377
        ElseIf NH = 6 Then
            B = 3683
        End If

        ' For NH = 2.5 the table gives B = 1535 and TS = 1535 - 1525 = 10. For NH = 1 it gives 610
        ' - 610 = 0.
        TS = B - NH * 610

        ' T rises from 80 to 130 for every NH strictly above 4, so from 4.5 onward.
        If NH > 4 Then
            T = 130
        End If

        ' STEG is cleared only for exactly one horizontal count.
        If NH = 1 Then
            STEG = 0
        End If

        ' Only the Sockelhoehe code "STA" replaces the default "ZINKMATT".
        If mStrSockelhoehe = "STA" Then
            strColor = "ALUMINIUMPOLIERT"
        End If

        response.AddVariable("B", B)
        response.AddVariable("H", H)
        response.AddVariable("STEG", STEG)
        response.AddVariable("NH", NH)
        response.AddVariable("NH0", NH0)
        response.AddVariable("NV", NV)
        response.AddVariable("NV0", NV0)

        response.AddVariable("TS", TS)
        response.AddVariable("T", T)

        response.AddColor("Farbe1", strColor.ToString())

        Return response

    End Function

#End Region

#Region "SCF(SCFA)"

    ''' <summary>
    ''' Passes width, height and depth through unchanged and derives K and Z from the opening code
    ''' of part 01 option 01. The color depends only on the Sockelhoehe code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_SCF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Double
        Dim H As Double
        Dim T As Double
        Dim K As Double
        Dim Z As Double

        Dim strColor As String = String.Empty

        'OEFFNUNG, SOCKELHOEHE
        Dim strOeffnung As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim strSockelhoehe As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' K defaults to 20 and Z to 0 for any opening not matched below.
        K = 20
        Z = 0

        strColor = "ZINKMATT"

        'ANSCHLAG
        If strOeffnung = "B" Or strOeffnung = "E" Then
            ' Openings "B" and "E" raise K to 24; no opening code changes both K and Z.
            K = 24
        End If

        'Flügel LINKS oder RECHTS
        If strOeffnung = "C" Then
            ' Only opening "C" sets Z.
            Z = 1
        End If

        If strSockelhoehe = "STA" Then
            strColor = "ALUMINIUMPOLIERT"
        End If

        response.AddVariable("B", B)
        response.AddVariable("H", H)
        response.AddVariable("T", T)
        response.AddVariable("K", K)
        response.AddVariable("Z", Z)

        response.AddColor("Farbe1", strColor.ToString())

        Return response

    End Function

#End Region

#Region "QL+WR"

    ''' <summary>
    ''' Publishes D, H and D1 as read, plus DS = D1 - 2, and picks the color the same way as the
    ''' other QL functions.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WR(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim D As Double
        Dim DS As Double
        Dim H As Double
        Dim D1 As Double

        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        ' Here D is read from option 01 of part 02, the option the other QL functions use for
        ' width B, and no separate width is published.
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)

        ' DS is D1 minus 2, for example D1 = 160 gives DS = 158.
        DS = D1 - 2

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            strColor = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            strColor = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            strColor = "RAL 9010"
        End If

        response.AddColor("FARBE1", strColor.ToString())
        response.AddColorShaded("FARBE2", strColor.ToString())

        response.AddVariable("H", H)
        response.AddVariable("D", D)
        response.AddVariable("DS", DS)
        response.AddVariable("D1", D1)

        Return response

    End Function

#End Region

#Region "QL+WQT4 (QLS, QLP, QT)"

    ''' <summary>
    ''' Publishes B, T, H and D1 as read, plus D = D1 - 2, with the shared P1/A2/PS color rule.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WQT_4(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Double
        Dim T As Double
        Dim H As Double
        Dim D As Double
        Dim D1 As Double

        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' D is always 2 less than D1, for example D1 = 315 gives D = 313.
        D = D1 - 2

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            strColor = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            strColor = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            strColor = "RAL 9010"
        End If

        response.AddColor("FARBE1", strColor.ToString())
        response.AddColorShaded("FARBE2", strColor.ToString())

        response.AddVariable("B", B)
        response.AddVariable("T", T)
        response.AddVariable("H", H)
        response.AddVariable("D", D)
        response.AddVariable("D1", D1)

        Return response

    End Function

#End Region

#Region "QL+WQT"

    ''' <summary>
    ''' Publishes the nominal sizes with D = D1 - 2, plus the flags A and S. A comes from the
    ''' execution code in part 01 option 04, and S comes from the built width.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WQT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim response As New VdiVariableData

        Dim B As Double
        Dim S As Double
        Dim T As Double
        Dim H As Double
        Dim D As Double
        Dim A As Int32
        Dim D1 As Double

        Dim strColor As String = String.Empty
        Dim strColorDisplay As String = String.Empty

        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Reads the built width from option 05, so S depends on the width, not on D1.
        Dim dblBaubreiteA As Double = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)

        ' A starts at 0 and S at 1, so with neither rule matching the published flags are A = 0
        ' and S = 1.
        A = 0
        D = D1 - 2
        S = 1

        ' The execution code is read with GetValue(Of String) rather than Presentation, and only a
        ' value equal to "3" sets A.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String) = "3" Then
            A = 1
        End If

        ' S is 0 only for a built width of exactly 630 or 800.
        If dblBaubreiteA = 630 Or dblBaubreiteA = 800 Then
            S = 0
        End If

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            strColor = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            strColor = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            strColor = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            strColor = "RAL 9010"
        End If

        response.AddColor("FARBE1", strColor.ToString())
        response.AddColorShaded("FARBE2", strColor.ToString())

        response.AddVariable("B", B)
        response.AddVariable("S", S)
        response.AddVariable("T", T)
        response.AddVariable("H", H)
        response.AddVariable("D", D)
        response.AddVariable("A", A)
        response.AddVariable("D1", D1)

        Return response

    End Function

#End Region


End Class
