' Turns an order code into the variable sets used for VDI output, one shared function per product
' line. Each function reads dimensions and option presentations from numbered parts and options of
' the IOrderCode. It derives flags, counts and offsets from fixed range tables and code lists, and
' returns a new VdiVariableData filled through AddVariable and AddColor. The functions share no
' state and each depends only on the order code passed in, so they can run in any order. Four of
' them resolve FARBE1 the same way: a sub-option of part 06 is picked by the presentation of its
' option 01, with a fixed name as fallback.
Imports CYSADEX
Imports CYSADEX.Variables
Imports CYSADEX.Extensions.String
Imports CYSADEX.Products.Extensions

Partial Public Class VDILite_Vars

    '*******************************************************************************************
    'Produktlinie: Jumbo-Z-Hochleistung
    '*******************************************************************************************
    Protected Friend Shared Function VARSLite_JZHL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '*******************************************************************************************
        Dim ResultVariables As New VdiVariableData
        ' Width b and height h come from part 02 options 01 and 02. Every output is derived from
        ' them plus the surface option of part 01 and the plate code of part 04. Output keys
        ' differ from the locals (ub is written as K, kb as Y), so only the final AddVariable
        ' block fixes which value a consumer sees under which key.
        Dim b, h, ub, api, la, kb, kc, wba, hba, awv As Double
        Dim Jl, Jf, z1, ax, richtung As Integer
        ' lKh_Aus and lKb_Aus are band indices for height and width, with bands mostly 250 wide,
        ' and stay 0 when a value lies outside every range below; lKh_Ein is a height band index
        ' over bands 165 wide.
        Dim lKh_Aus, lKb_Aus, lKh_Ein As Double
        Dim farbeZinkPlatte As String
        Dim farbeOberflaeche As String
        '*******************************************************************************************
        '**** variable Deklarationen und Initialisierungen ****
        '*******************************************************************************************
        b = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' These defaults hold unless a later branch overrides them: la changes only for three ZS99
        ' codes, kb stays 0 when h lies within 2 of its band start, awv only rises to 1 in odd
        ' bands from 3 to 11, and ax only drops to 0 for listed plate codes on low heights.
        la = 66
        kb = 0
        awv = 0
        ax = 1
        Jl = 1
        ' api uses the width as ordered, before the reduction below; b = 2400 gives api = 2400 / 2
        ' + 3 = 1203 even though b itself later becomes 1125.
        api = b / 2 + 3
        '*******************************************************************************************
        '**** Koeffizienten  ****
        '*******************************************************************************************
        farbeOberflaeche = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        ' Both values are presentations compared as exact strings below; an empty plate code is
        ' treated separately in the ub override.
        farbeZinkPlatte = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' Heights over 1995 become (h - 76) / 2 and widths over 2000 become (b - 150) / 2 before
        ' any band lookup, so every later table and the H and B outputs see the reduced value; h =
        ' 2400 becomes 1162, while h = 1995 exactly is left unchanged.
        If h > 1995 Then
            h = h - 76
            h = h / 2
        End If
        If b > 2000 Then
            b = b - 150
            b = b / 2
        End If

        ' Bands are inclusive and contiguous for whole numbers only; a fractional height between
        ' two bounds such as 211.5, or a height under 180, matches nothing and leaves lKh_Aus at
        ' 0.
        If h >= 180 And h <= 211 Then
            lKh_Aus = 1
        ElseIf h >= 212 And h <= 461 Then
            lKh_Aus = 2
        ElseIf h >= 462 And h <= 711 Then
            lKh_Aus = 3
        ElseIf h >= 712 And h <= 961 Then
            lKh_Aus = 4
        ElseIf h >= 962 And h <= 1211 Then
            lKh_Aus = 5
        ElseIf h >= 1212 And h <= 1461 Then
            lKh_Aus = 6
        ElseIf h >= 1462 And h <= 1711 Then
            lKh_Aus = 7
        ElseIf h >= 1712 And h <= 1961 Then
            lKh_Aus = 8
        ElseIf h >= 1962 And h <= 1995 Then
            lKh_Aus = 9
        End If

        ' Width uses a first band of 200..287, then 250-wide bands up to 1787 and a last band of
        ' 1788..2000; widths under 200 leave lKb_Aus at 0.
        If b >= 200 And b <= 287 Then
            lKb_Aus = 1
        ElseIf b >= 288 And b <= 537 Then
            lKb_Aus = 2
        ElseIf b >= 538 And b <= 787 Then
            lKb_Aus = 3
        ElseIf b >= 788 And b <= 1037 Then
            lKb_Aus = 4
        ElseIf b >= 1038 And b <= 1287 Then
            lKb_Aus = 5
        ElseIf b >= 1288 And b <= 1537 Then
            lKb_Aus = 6
        ElseIf b >= 1538 And b <= 1787 Then
            lKb_Aus = 7
        ElseIf b >= 1788 And b <= 2000 Then
            lKb_Aus = 8
        End If

        ' The index becomes an offset of 125 per band above the first: lKh_Aus = 5 gives wba =
        ' 500, and an unmatched 0 gives -125. wba comes from the height index but is output as
        ' LAH, and hba from the width index is output as LAB.
        wba = lKh_Aus * 125 - 125
        hba = lKb_Aus * 125 - 125
        ' In each 165-wide height band starting at 180, kb is half of what h exceeds lKh_Ein * 165
        ' + 15, and ub is h / 2 minus kb minus a band constant. For h = 400 the band is 345..509:
        ' lKh_Ein = 2, kb = (400 - 330 - 15) / 2 = 27.5 and ub = 200 - 27.5 - 90 = 82.5.
        If h >= 180 And h <= 344 Then
            lKh_Ein = 1
            ' Jl defaults to 1 and becomes 0 only in this lowest band; it is output as S.
            Jl = 0

            ' kb is only set when h is more than 2 above the band start, so h = 181 keeps kb = 0;
            ' ub is 0 in this band in every case.
            If h - 180 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = 0

        ElseIf h >= 345 And h <= 509 Then
            lKh_Ein = 2
            If h - 345 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ' The constant subtracted here is 90; it is 90 for bands 2 and 3, 255 for band 4, 420
            ' for bands 5 and 6, 585 for 7 and 8, 750 for 9 and 10, and 915 for 11 and 12.
            ub = h / 2 - kb - 90

        ElseIf h >= 510 And h <= 674 Then
            ' awv is output as NS and set to 1 in bands 3, 5, 7, 9 and 11 whatever kb is; bands 1,
            ' 12 and the even bands leave it 0.
            lKh_Ein = 3
            If h - 510 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
                awv = 1
            End If
            ub = h / 2 - kb - 90
            awv = 1

        ElseIf h >= 675 And h <= 839 Then
            lKh_Ein = 4
            If h - 675 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 255

        ElseIf h >= 840 And h <= 1004 Then
            lKh_Ein = 5
            If h - 840 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 420
            awv = 1

        ElseIf h >= 1005 And h <= 1169 Then
            lKh_Ein = 6
            If h - 1005 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 420

        ElseIf h >= 1170 And h <= 1334 Then
            lKh_Ein = 7
            If h - 1170 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 585
            awv = 1

        ElseIf h >= 1335 And h <= 1499 Then
            lKh_Ein = 8
            If h - 1335 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 585

        ElseIf h >= 1500 And h <= 1664 Then
            lKh_Ein = 9
            If h - 1500 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 750
            awv = 1

        ElseIf h >= 1665 And h <= 1829 Then
            lKh_Ein = 10
            If h - 1665 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 750

        ElseIf h >= 1830 And h <= 1994 Then
            lKh_Ein = 11
            If h - 1830 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 915
            awv = 1

        ElseIf h >= 1995 Then
            lKh_Ein = 12
            If h - 1995 > 2 Then
                kb = (h - lKh_Ein * 165 - 15) / 2
            End If
            ub = h / 2 - kb - 915
        End If
        ' Any non-empty plate code outside this exception list replaces ub: 0 in the lowest band,
        ' otherwise h / 2 - kb - 255 whatever the band. With h = 400 that gives 200 - 27.5 - 255 =
        ' -82.5 instead of 82.5, while an empty code keeps the band value.
        If farbeZinkPlatte <> "" And farbeZinkPlatte <> "Z04" And farbeZinkPlatte <> "Z05" And farbeZinkPlatte <> "Z06" And farbeZinkPlatte <> "Z07" And farbeZinkPlatte <> "ZS99" And farbeZinkPlatte <> "ZS991" And farbeZinkPlatte <> "ZS992" Then
            If lKh_Ein = 1 Then
                ub = 0
            Else
                ub = h / 2 - kb - 255
            End If
        End If
        ' la is output as A and stays 66 unless one of these three codes selects its own value.
        If farbeZinkPlatte = "ZS99" Then
            la = 286
        ElseIf farbeZinkPlatte = "ZS991" Then
            la = 73
        ElseIf farbeZinkPlatte = "ZS992" Then
            la = 96
        End If

        If farbeOberflaeche = "L" Then
            z1 = 1
            richtung = -1
            kc = -1
        Else
            Jf = 1
            richtung = 1
            kc = 1
        End If
        ' ax is output as BR and drops to 0 only when the plate code is in this list and the
        ' possibly reduced height lies in the lowest band 180..344.
        If farbeZinkPlatte = "Z04" Or farbeZinkPlatte = "Z05" Or farbeZinkPlatte = "Z06" Or farbeZinkPlatte = "Z07" Or farbeZinkPlatte = "Z13" Or farbeZinkPlatte = "Z15" Or farbeZinkPlatte = "Z17" Or farbeZinkPlatte = "Z19" Or farbeZinkPlatte = "Z21" Or farbeZinkPlatte = "ZS21" Or farbeZinkPlatte = "ZS22" Or farbeZinkPlatte = "ZF01" Or farbeZinkPlatte = "ZF02" Or farbeZinkPlatte = "ZF03" Or farbeZinkPlatte = "ZF04" Or farbeZinkPlatte = "ZF05" Or farbeZinkPlatte = "ZF06" Or farbeZinkPlatte = "ZF07" Or farbeZinkPlatte = "ZF08" Or farbeZinkPlatte = "ZF09" Or farbeZinkPlatte = "ZF10" Or farbeZinkPlatte = "ZF11" Or farbeZinkPlatte = "ZF12" Or farbeZinkPlatte = "ZF13" Or farbeZinkPlatte = "ZF14" Or farbeZinkPlatte = "ZF15" Then
            If h >= 180 And h <= 344 Then
                ax = 0
            End If
        End If

        Dim farbeZinkMatt As String
        ' For FARBE1, a part 06 option 01 presentation of "P1" takes the presentation of option
        ' 02, "PS" takes option 03, and anything else gets the fixed name ZINKMATT.
        If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1") Then
            farbeZinkMatt = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Else
            If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS") Then
                farbeZinkMatt = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            Else
                farbeZinkMatt = "ZINKMATT"
            End If
        End If

        ' FARBE1 is the only color this function adds; the variables below carry the final values
        ' after every override above, including the reduced H and B.
        ResultVariables.AddColor("FARBE1", farbeZinkMatt.ToString())

        ResultVariables.AddVariable("H", h)
        ResultVariables.AddVariable("K", ub)
        ResultVariables.AddVariable("F", richtung)
        ResultVariables.AddVariable("B", b)
        ResultVariables.AddVariable("Y", kb)
        ResultVariables.AddVariable("N", lKh_Ein)
        ResultVariables.AddVariable("NS", awv)
        ResultVariables.AddVariable("S", Jl)
        ResultVariables.AddVariable("J", z1)
        ResultVariables.AddVariable("I", Jf)
        ResultVariables.AddVariable("PB1", api)
        ResultVariables.AddVariable("Z1", kc)
        ResultVariables.AddVariable("A", la)
        ResultVariables.AddVariable("BR", ax)
        ResultVariables.AddVariable("LNB", lKb_Aus)
        ResultVariables.AddVariable("LNH", lKh_Aus)
        ResultVariables.AddVariable("LAB", hba)
        ResultVariables.AddVariable("LAH", wba)

        Return ResultVariables

    End Function

    ''' <summary>
    ''' Reads width and height from part 02 and derives flags and offsets from exact height matches
    ''' and plate code groups. FARBE1 is resolved with an extra S3 case, and the outputs X1 and AP
    ''' exist only in this variant.
    ''' </summary>
    Protected Friend Shared Function VARSLite_JZ_LL_AL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '*******************************************************************************************
        Dim ResultVariables As New VdiVariableData
        Dim farbeZinkPlatte, farbeZinkMatt As String
        farbeZinkPlatte = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        farbeZinkMatt = ""
        '******************************************************************
        '**** Initialisation **********************************************
        '******************************************************************
        Dim B, H, A, X1, N, LA, LAN As Double
        Dim U, U1, AP As Integer
        'Breite
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        'Hoehe
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        U = 0
        U1 = 0
        A = 250
        ' N is the height in hundreds without rounding, so H = 650 gives 6.5.
        N = H / 100
        LA = 70
        LAN = 107
        AP = 1
        X1 = 0

        ' Every height test here is exact equality on a Double, so a height such as 649.9 matches
        ' none of them and keeps the defaults. U is 1 only for heights from 150 to 950 ending in
        ' 50.
        If (H = 150) Or (H = 250) Or (H = 350) Or (H = 450) Or (H = 550) Or (H = 650) Or (H = 750) Or (H = 850) Or (H = 950) Then
            U = 1
        End If

        '******************************************************************
        If (H = 150) Or (H = 200) Or (H = 250) Or (H = 350) Or (H = 400) Or (H = 450) Or (H = 550) Or (H = 600) Or (H = 650) Or (H = 750) Or (H = 800) Or (H = 850) Or (H = 950) Or (H = 1000) Then
            ' U1 covers the U heights plus 200, 400, 600, 800 and 1000; 300, 500, 700, 900 and
            ' anything above 1000 leave it 0.
            U1 = 1
        End If

        '******************************************************************
        '**** Abstand Lochreihe zum Blechende: ****
        '******************************************************************
        If H < 400 Then
            ' A is output as X: 250 from H = 400 upward and 50 below.
            A = 50
        End If
        '******************************************************************

        If (H = 600) Or (H = 700) Or (H = 800) Or (H = 650) Or (H = 750) Or (H = 850) Then
            ' X1 is 200 for 600 through 850 in steps of 50, and 400 for any height above 850, so
            ' 900 gives 400. Otherwise it stays 0, including fractional heights inside 600..850
            ' such as 625.
            X1 = 200
        ElseIf (H > 850) Then
            X1 = 400
        End If
        '******************************************************************

        If H < 600 Then
            ' AP defaults to 1 and is 0 for every height below 600.
            AP = 0
        End If
        '******************************************************************

        If (farbeZinkPlatte = "ZS99") Then
            LA = 120
        End If

        '******************************************************************
        '**** Länge der Zinkplatte LAN: ****
        '******************************************************************
        If (farbeZinkPlatte = "Z42") Or (farbeZinkPlatte = "Z44") Or (farbeZinkPlatte = "Z46") Or (farbeZinkPlatte = "Z48") Or (farbeZinkPlatte = "Z50") Then
            ' LAN defaults to 107 and changes by plate group: Z42, Z44, Z46, Z48 and Z50 give 92,
            ' Z43 through Z51 odd codes give 97, and ZF01..ZF15 give 180. Any other code, empty
            ' included, keeps 107.
            LAN = 92
        ElseIf (farbeZinkPlatte = "Z43") Or (farbeZinkPlatte = "Z45") Or (farbeZinkPlatte = "Z47") Or (farbeZinkPlatte = "Z49") Or (farbeZinkPlatte = "Z51") Then
            LAN = 97
        ElseIf (farbeZinkPlatte = "ZF01") Or (farbeZinkPlatte = "ZF02") Or (farbeZinkPlatte = "ZF03") Or (farbeZinkPlatte = "ZF04") Or (farbeZinkPlatte = "ZF05") Or (farbeZinkPlatte = "ZF06") Or (farbeZinkPlatte = "ZF07") Or (farbeZinkPlatte = "ZF08") Or (farbeZinkPlatte = "ZF09") Or (farbeZinkPlatte = "ZF10") Or (farbeZinkPlatte = "ZF11") Or (farbeZinkPlatte = "ZF12") Or (farbeZinkPlatte = "ZF13") Or (farbeZinkPlatte = "ZF14") Or (farbeZinkPlatte = "ZF15") Then
            LAN = 180
        End If
        '******************************************************************

        '**** Zinkmattierung laut Bezeichnung auslesen ********************
        If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1") Then
            ' Part 06 option 01 selects the FARBE1 source: "P1" reads option 02, "PS" option 03,
            ' "S3" option 04, and anything else falls back to ALUMINIUMMATT.
            farbeZinkMatt = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Else
            If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS") Then
                farbeZinkMatt = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            Else
                If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S3") Then
                    farbeZinkMatt = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
                Else
                    farbeZinkMatt = "ALUMINIUMMATT"

                End If
            End If

        End If


        'Übergabe an XY-Zuordnung


        ResultVariables.AddVariable("B", B)
        ResultVariables.AddVariable("H", H)
        ResultVariables.AddVariable("X", A)
        ResultVariables.AddVariable("X1", X1)
        ResultVariables.AddVariable("N", N)
        ResultVariables.AddVariable("LA", LA)
        ResultVariables.AddVariable("LAN", LAN)
        ResultVariables.AddVariable("U", U)
        ResultVariables.AddVariable("U1", U1)
        ResultVariables.AddVariable("AP", AP)
        ResultVariables.AddColor("FARBE1", farbeZinkMatt.ToString())
        Return ResultVariables

    End Function
    ''' <summary>
    ''' Same flow as VARSLite_JZ_LL_AL but without X1 and AP. It zeroes LA for plates Z04..Z07 and
    ''' adds the flags EG1 and EG2 derived from the plate code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_JZ_HL_AL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '*******************************************************************************************
        Dim ResultVariables As New VdiVariableData
        Dim farbeZinkPlatte, farbeZinkMatt As String
        farbeZinkPlatte = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        farbeZinkMatt = ""
        '******************************************************************
        '**** Initialisation **********************************************
        '******************************************************************
        Dim B, H, A, X1, LA, LAN As Double
        Dim U, U1, EG1, EG2 As Integer
        'Breite
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        'Hoehe
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        U = 0
        U1 = 0
        A = 250
        ' The height in hundreds is kept in the local X1 but output under the key N, as in the
        ' previous function.
        X1 = H / 100
        LA = 70
        LAN = 107

        EG1 = 0
        EG2 = 0

        If (H = 150) Or (H = 250) Or (H = 350) Or (H = 450) Or (H = 550) Or (H = 650) Or (H = 750) Or (H = 850) Or (H = 950) Then
            U = 1
        End If

        '******************************************************************
        If (H = 150) Or (H = 200) Or (H = 250) Or (H = 350) Or (H = 400) Or (H = 450) Or (H = 550) Or (H = 600) Or (H = 650) Or (H = 750) Or (H = 800) Or (H = 850) Or (H = 950) Or (H = 1000) Then
            U1 = 1
        End If

        '******************************************************************
        '**** Abstand Lochreihe zum Blechende: ****
        '******************************************************************
        If H < 400 Then
            A = 50
        End If
        '******************************************************************

        '******************************************************************
        If (farbeZinkPlatte = "ZS99") Then
            ' ZS99 gives LA = 120 and Z04..Z07 give LA = 0; any other code keeps 70.
            LA = 120
        ElseIf (farbeZinkPlatte = "Z04") Or (farbeZinkPlatte = "Z05") Or (farbeZinkPlatte = "Z06") Or (farbeZinkPlatte = "Z07") Then
            LA = 0
        End If

        '******************************************************************
        If (farbeZinkPlatte = "Z05") Then
            ' The plate code maps to two flags: Z05 sets EG1, Z06 sets EG2 and Z07 sets both.
            ' Every other code, Z04 included, leaves both 0.
            EG1 = 1
        ElseIf (farbeZinkPlatte = "Z06") Then
            EG2 = 1
        ElseIf (farbeZinkPlatte = "Z07") Then
            EG1 = 1
            EG2 = 1
        End If

        '******************************************************************
        '**** Länge der Zinkplatte LAN: ****
        '******************************************************************
        If (farbeZinkPlatte = "Z42") Or (farbeZinkPlatte = "Z44") Or (farbeZinkPlatte = "Z46") Or (farbeZinkPlatte = "Z48") Or (farbeZinkPlatte = "Z50") Then
            ' The ZF group here stops at ZF10, so ZF11..ZF15 keep LAN = 107, unlike in
            ' VARSLite_JZ_LL_AL.
            LAN = 92
        ElseIf (farbeZinkPlatte = "Z43") Or (farbeZinkPlatte = "Z45") Or (farbeZinkPlatte = "Z47") Or (farbeZinkPlatte = "Z49") Or (farbeZinkPlatte = "Z51") Then
            LAN = 97
        ElseIf (farbeZinkPlatte = "ZF01") Or (farbeZinkPlatte = "ZF02") Or (farbeZinkPlatte = "ZF03") Or (farbeZinkPlatte = "ZF04") Or (farbeZinkPlatte = "ZF05") Or (farbeZinkPlatte = "ZF06") Or (farbeZinkPlatte = "ZF07") Or (farbeZinkPlatte = "ZF08") Or (farbeZinkPlatte = "ZF09") Or (farbeZinkPlatte = "ZF10") Then
            LAN = 180
        End If
        '******************************************************************

        '**** Zinkmattierung laut Bezeichnung auslesen ********************
        If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1") Then
            ' Same FARBE1 choice as above: P1, PS and S3 read options 02, 03 and 04, and anything
            ' else falls back to ALUMINIUMMATT.
            farbeZinkMatt = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Else
            If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS") Then
                farbeZinkMatt = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            Else
                If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S3") Then
                    farbeZinkMatt = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
                Else
                    farbeZinkMatt = "ALUMINIUMMATT"

                End If
            End If
        End If


        'Übergabe an XY-Zuordnung
        ResultVariables.AddVariable("B", B)
        ResultVariables.AddVariable("H", H)
        ResultVariables.AddVariable("X", A)
        ResultVariables.AddVariable("N", X1)
        ResultVariables.AddVariable("LA", LA)
        ResultVariables.AddVariable("LAN", LAN)
        ResultVariables.AddVariable("U", U)
        ResultVariables.AddVariable("U1", U1)
        ResultVariables.AddVariable("EG1", EG1)
        ResultVariables.AddVariable("EG2", EG2)

        ResultVariables.AddColor("FARBE1", farbeZinkMatt.ToString())
        Return ResultVariables

    End Function

    ''' <summary>
    ''' Same calculation and output keys as VARSLite_JZ_HL_AL; only the LA values differ: 92 by
    ''' default, 155 for ZS99 and 0 for Z04..Z07.
    ''' </summary>
    Protected Friend Shared Function VARSLite_JZ_AL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim ResultVariables As New VdiVariableData
        Dim farbeZinkPlatte, farbeZinkMatt As String
        farbeZinkPlatte = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        farbeZinkMatt = ""
        '******************************************************************
        '**** Initialisation **********************************************
        '******************************************************************
        Dim B, H, A, X1, LA, LAN As Double
        Dim U, U1, EG1, EG2 As Integer
        'Breite
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        'Hoehe
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        U = 0
        U1 = 0
        A = 250
        X1 = H / 100
        ' A higher default LA than the other variants; it holds for every plate code except ZS99
        ' and Z04..Z07.
        LA = 92
        LAN = 107

        EG1 = 0
        EG2 = 0

        ' U and U1 use the same exact-match height lists as the other variants, so non-listed or
        ' fractional heights leave both 0.
        If (H = 150) Or (H = 250) Or (H = 350) Or (H = 450) Or (H = 550) Or (H = 650) Or (H = 750) Or (H = 850) Or (H = 950) Then
            U = 1
        End If

        '******************************************************************
        If (H = 150) Or (H = 200) Or (H = 250) Or (H = 350) Or (H = 400) Or (H = 450) Or (H = 550) Or (H = 600) Or (H = 650) Or (H = 750) Or (H = 800) Or (H = 850) Or (H = 950) Or (H = 1000) Then
            U1 = 1
        End If

        '******************************************************************
        '**** Abstand Lochreihe zum Blechende: ****
        '******************************************************************
        If H < 400 Then
            A = 50
        End If
        '******************************************************************

        '******************************************************************
        If (farbeZinkPlatte = "ZS99") Then
            LA = 155
        ElseIf (farbeZinkPlatte = "Z04") Or (farbeZinkPlatte = "Z05") Or (farbeZinkPlatte = "Z06") Or (farbeZinkPlatte = "Z07") Then
            LA = 0
        End If

        '******************************************************************
        If (farbeZinkPlatte = "Z05") Then
            EG1 = 1
        ElseIf (farbeZinkPlatte = "Z06") Then
            EG2 = 1
        ElseIf (farbeZinkPlatte = "Z07") Then
            EG1 = 1
            EG2 = 1
        End If

        '******************************************************************
        '**** Länge der Zinkplatte LAN: ****
        '******************************************************************
        If (farbeZinkPlatte = "Z42") Or (farbeZinkPlatte = "Z44") Or (farbeZinkPlatte = "Z46") Or (farbeZinkPlatte = "Z48") Or (farbeZinkPlatte = "Z50") Then
            ' LAN groups match VARSLite_JZ_HL_AL, including the ZF list ending at ZF10.
            LAN = 92
        ElseIf (farbeZinkPlatte = "Z43") Or (farbeZinkPlatte = "Z45") Or (farbeZinkPlatte = "Z47") Or (farbeZinkPlatte = "Z49") Or (farbeZinkPlatte = "Z51") Then
            LAN = 97
        ElseIf (farbeZinkPlatte = "ZF01") Or (farbeZinkPlatte = "ZF02") Or (farbeZinkPlatte = "ZF03") Or (farbeZinkPlatte = "ZF04") Or (farbeZinkPlatte = "ZF05") Or (farbeZinkPlatte = "ZF06") Or (farbeZinkPlatte = "ZF07") Or (farbeZinkPlatte = "ZF08") Or (farbeZinkPlatte = "ZF09") Or (farbeZinkPlatte = "ZF10") Then
            LAN = 180
        End If
        '******************************************************************

        '**** Zinkmattierung laut Bezeichnung auslesen ********************
        If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1") Then
            farbeZinkMatt = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Else
            If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS") Then
                farbeZinkMatt = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            Else
                If (ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S3") Then
                    farbeZinkMatt = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
                Else
                    farbeZinkMatt = "ALUMINIUMMATT"

                End If
            End If

        End If


        'Übergabe an XY-Zuordnung
        ResultVariables.AddVariable("B", B)
        ResultVariables.AddVariable("H", H)
        ' A goes out as X and the height in hundreds as N, so consumers read the same keys as from
        ' VARSLite_JZ_HL_AL.
        ResultVariables.AddVariable("X", A)
        ResultVariables.AddVariable("N", X1)
        ResultVariables.AddVariable("LA", LA)
        ResultVariables.AddVariable("LAN", LAN)
        ResultVariables.AddVariable("U", U)
        ResultVariables.AddVariable("U1", U1)
        ResultVariables.AddVariable("EG1", EG1)
        ResultVariables.AddVariable("EG2", EG2)

        ResultVariables.AddColor("FARBE1", farbeZinkMatt.ToString())
        Return ResultVariables
    End Function
    '*******************************************************************************************
    'Produktlinie: Crossmaster
    '*******************************************************************************************
    Protected Friend Shared Function VARSLite_CM(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '*******************************************************************************************
        Dim ResultVariables As New VdiVariableData
        ' HV is 1 only when part 01 option 02 has the presentation "230", compared as a string,
        ' and 0 otherwise. It is the only output, and no color is added.
        Dim HV As Double = 0
        If (ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "230") Then
            HV = 1
        End If
        ResultVariables.AddVariable("HV", HV)
        Return ResultVariables

    End Function

    '*******************************************************************************************
    'Produktlinie: Materialprofil
    '*******************************************************************************************
    Protected Friend Shared Function VARSLite_MP(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        ' FARBE1 comes from the typed string value of part 01 option 03 rather than its
        ' presentation: "GAL" gives ZINKMATT and anything else STAHLMATT.
        Dim CRL_FARBE1 As String
        Dim ResultVariables As New VdiVariableData
        '*******************************************************************************************
        If (ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String)() = "GAL") Then
            CRL_FARBE1 = "ZINKMATT"
        Else
            CRL_FARBE1 = "STAHLMATT"
        End If
        ' M is written as the constant 0 for every order code.
        ResultVariables.AddVariable("M", 0)

        ResultVariables.AddColor("FARBE1", CRL_FARBE1.ToString())

        Return ResultVariables
    End Function

End Class
