' Four private builders turn an order code and the VDI110 lookup tables into a string-keyed
' variable dictionary, one builder per part form (TVR, TVJ, TVJD, TVZ). Each builder follows the
' same path. It derives a variant number c from the order code's accessory keys. It reads the
' integer indices for the order code's VDI800 entry from V110.V800 and hands them, with c, to
' CopyIndexToString and CopyIndexToDic. Then, using the sat index read there, it pulls dimensions
' from V110.V730(sat) rows, derives positions and the AF letter pattern, and adds everything under
' fixed keys plus VDIIND. The builders share no state, but within each one sat must be read before
' any V730 access.
Option Compare Binary
Option Explicit On
Option Strict Off

Imports System.Runtime.InteropServices.Marshal
Imports VDI100
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions


Partial Public Class VDI_Part35
    Inherits VDI

    ''' <summary>
    ''' Builds the TVR variables: sets accessory flags from the key strings, combines them into a
    ''' variant code c, then decodes c into a flange length DG (l1), a length LC and the AF letters.
    ''' </summary>
    Private Function Vars_TVREasy(V110 As VDI110, ordercode As IOrdercodeBase) As System.Collections.Generic.Dictionary(Of String, String)
        '-------------------------------------------------------------------------------
        Dim c As Integer = 1
        Dim p, s, v, x, y, as1, do1, if1, if2, is1, is2, sat, si, tfa As Integer
        ' Flags are set from accessory keys: ksp0/ksp1/tgs from "025"/"050"/"100",
        ' tfe0/tfe1/tfe1500/tfe2000 from the size text, sfe0/sfe1/sfe2 from a CS/CA/CF prefix,
        ' tel/twl from an EL/WL prefix.
        Dim ksp0, ksp1, sfe0, sfe1, sfe2, tel, twl, tfe0, tfe1, tfe1500, tfe2000, tgs As Boolean
        Dim Ind, SIND As String
        Dim Var As System.Collections.Generic.Dictionary(Of String, String)
        Dim WRB, WP, WE, DA, ge As Double
        Dim D, l1, l, HRB, wtx, LS, WL, BWL, H, T, G, LP, LC As Double
        Dim LTX1500, LTX2000 As Boolean
        Dim DGH, mwst As Double
        Dim AFBez As Integer
        Dim AF2Offset As Integer
        Dim AF4Offset As Integer
        Dim CAFCodelength As Integer

        ' Flags are only ever set to True, so each one ends up True if any key triggered it.
        If ordercode.Accessories IsNot Nothing AndAlso ordercode.Accessories.Count > 0 Then
            For Each entry In ordercode.Accessories.Keys
                ' A key such as "CA050/x1000" splits into a base segment and an optional size
                ' segment after the slash.
                Dim lparray As String() = entry.Split(CChar("/"))
                ' Select Case True runs only the first matching case, so a segment containing both
                ' "025" and "100" sets ksp0 alone.
                Select Case True
                    Case lparray(0).Contains("025")
                        ksp0 = True
                    Case lparray(0).Contains("050")
                        ksp1 = True
                    Case lparray(0).Contains("100")
                        tgs = True

                End Select
                ' An upper bound above 0 means the key contained a slash, so lparray(1) exists.
                If lparray.GetUpperBound(0) > 0 Then
                    Select Case True
                        Case lparray(1).Contains("x500")
                            tfe0 = True
                        Case lparray(1).Contains("x1000")
                            tfe1 = True
                        Case lparray(1).Contains("x1500")
                            tfe1500 = True
                        Case lparray(1).Contains("x2000")
                            tfe2000 = True
                    End Select
                End If

                ' Repeats the checks on the whole key, so keys without a slash still set the size
                ' and type flags.
                Select Case True
                    Case entry.Contains("025")
                        ksp0 = True
                    Case entry.Contains("050")
                        ksp1 = True
                    Case entry.Contains("100")
                        tgs = True
                End Select

                ' Traced for "CA050/x1000": the text has no "500" but does contain "1000", so tfe1
                ' is set here as well as by the slash branch.
                Select Case True
                    Case entry.Contains("500")
                        tfe0 = True
                    Case entry.Contains("1000")
                        tfe1 = True
                    Case entry.Contains("1500")
                        tfe1500 = True
                    Case entry.Contains("2000")
                        tfe2000 = True
                End Select
                ' The prefix decides the series; for "CA050/x1000" sfe1 is set.
                Select Case True
                    Case entry.StartsWith("CS")
                        sfe0 = True
                    Case entry.StartsWith("CA")
                        sfe1 = True
                    Case entry.StartsWith("CF")
                        sfe2 = True
                    Case entry.StartsWith("EL")
                        tel = True
                    Case entry.StartsWith("WL")
                        twl = True
                End Select
            Next

            ' c becomes 2 when an EL key was seen and no CA or CF key was; the WL rule below runs
            ' later and overwrites it with 3 when both apply.
            If tel = True And sfe2 = False And sfe1 = False And sfe2 = False Then
                c = 2
            End If

            If twl = True And sfe2 = False And sfe1 = False And sfe2 = False Then
                c = 3
            End If

            '-------------------------------------------------------------------------------

            If sfe1 = True And ksp1 = True And tfe0 = True Then
                ' The rules run in sequence and the last matching one wins. The tens digit marks
                ' the series (1 CA, 2 CS, 3 CF). The units digit runs 1–4 for the first clamp flag
                ' and 5–8 for the second, stepping through the sizes 500, 1000, 1500 and 2000. So
                ' "CA050/x1000" (sfe1, ksp1, tfe1) gives 12.
                c = 11
            End If

            If sfe1 = True And ksp1 = True And tfe1 = True Then
                c = 12
            End If

            If sfe1 = True And ksp1 = True And tfe1500 = True Then
                c = 13
            End If


            If sfe1 = True And tgs = True And tfe0 = True Then
                c = 15
            End If


            If sfe1 = True And tgs = True And tfe1 = True Then
                c = 16
            End If


            If sfe1 = True And tgs = True And tfe1500 = True Then
                c = 17
            End If


            If sfe0 = True And ksp0 = True And tfe0 = True Then
                c = 21
            End If


            If sfe0 = True And ksp0 = True And tfe1 = True Then
                c = 22
            End If


            If sfe0 = True And ksp0 = True And tfe1500 = True Then
                c = 23
            End If

            If sfe0 = True And ksp1 = True And tfe0 = True Then
                c = 25
            End If

            If sfe0 = True And ksp1 = True And tfe1 = True Then
                c = 26
            End If

            If sfe0 = True And ksp1 = True And tfe1500 = True Then
                c = 27
            End If


            '--------------------------------------------------------------------------------


            If sfe2 = True And ksp0 = True And tfe0 = True Then
                ' Only the CF series has size-2000 variants, 34 and 38, which the LC decoding
                ' below maps to 2000.
                c = 31
            End If


            If sfe2 = True And ksp0 = True And tfe1 = True Then
                c = 32
            End If


            If sfe2 = True And ksp0 = True And tfe1500 = True Then
                c = 33
            End If

            If sfe2 = True And ksp0 = True And tfe2000 = True Then
                c = 34
            End If

            If sfe2 = True And ksp1 = True And tfe0 = True Then
                c = 35
            End If

            If sfe2 = True And ksp1 = True And tfe1 = True Then
                c = 36
            End If

            If sfe2 = True And ksp1 = True And tfe1500 = True Then
                c = 37
            End If

            If sfe2 = True And ksp1 = True And tfe2000 = True Then
                c = 38
            End If
        End If

        ' Each index comes from the V800 entry for this order code, selected by record type; the
        ' values feed both the index string and the dictionary.
        p = V110.V800(ordercode.VDI800)(eSatzart.SA200)
        s = V110.V800(ordercode.VDI800)(eSatzart.SA250)
        v = V110.V800(ordercode.VDI800)(eSatzart.SA260)
        x = V110.V800(ordercode.VDI800)(eSatzart.SA300)
        y = V110.V800(ordercode.VDI800)(eSatzart.SA350)
        as1 = V110.V800(ordercode.VDI800)(eSatzart.SA360)
        do1 = V110.V800(ordercode.VDI800)(eSatzart.SA400)
        if1 = V110.V800(ordercode.VDI800)(eSatzart.SA450)
        if2 = V110.V800(ordercode.VDI800)(eSatzart.SA460)
        is1 = V110.V800(ordercode.VDI800)(eSatzart.SA500)
        is2 = V110.V800(ordercode.VDI800)(eSatzart.SA550)
        si = V110.V800(ordercode.VDI800)(eSatzart.SA560)
        ' sat selects the V730 record that every dimension read below comes from.
        sat = V110.V800(ordercode.VDI800)(eSatzart.SA700)
        tfa = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
        AFBez = V110.V800(ordercode.VDI800)(eSatzart.SA760)

        ' Ind and Var are built from the same arguments, so the variant c is part of both the
        ' VDIIND string and the base dictionary.
        Ind = CopyIndexToString(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Var = CopyIndexToDic(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)

        'Hilfswert bilden (Das Ausgabeformat ist bei JD und TR (gerade/ungerade) unterschiedlich)
        Dim zw As Integer
        ' zw is a working copy taken apart digit by digit below; c itself is untouched and
        ' restored into zw before output.
        zw = c

        ' Default AF pattern E-A-B-A-B-A for index 1 to 6; index 0 is unused by the output.
        Dim AF(6) As String
        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' ge comes from the record itself, while the remaining values come from its first and
        ' second sub-records.
        ge = CInt(V110.V730(sat).sArray(6))
        WRB = V110.V730(sat).V730(1).sArray(3)
        WE = V110.V730(sat).V730(1).sArray(4)
        DA = V110.V730(sat).V730(1).sArray(5)
        D = 50#
        WP = V110.V730(sat).V730(2).sArray(3)
        LS = V110.V730(sat).V730(2).sArray(4)
        WL = V110.V730(sat).V730(2).sArray(5)
        BWL = V110.V730(sat).V730(2).sArray(6)
        H = V110.V730(sat).V730(2).sArray(7)


        G = 0
        ' G becomes the LIP output: 1 only when the y index equals 2, else 0.
        If y = 2 Then G = 1
        ' l is output as LP: the first sub-record value WE plus the DN value ge.
        l = WE + ge
        AF2Offset = 0

        ' Variant 1 keeps all defaults, and DG and LC stay 0. Variants 2 and 3 only switch AF2 to
        ' "B", leaving DG and LC at 0 as well.
        If zw > 1 Then
            If zw = 2 Or zw = 3 Then
                AF(2) = "B"
            Else
                '-----------------------------------------------------------------------

                AF2Offset = 0
                ' Strips a hundreds part so the following steps work on a two-digit value.
                If zw > 100 Then AF2Offset = 1
                If zw > 200 Then AF2Offset = 2
                zw = zw - (AF2Offset * 100)
                '-----------------------------------------------------------------------


                AF4Offset = 0
                ' Takes the tens digit as AF4Offset and keeps the units, e.g. c=36 gives AF4Offset
                ' 3 and zw 6.
                If zw > 10 Then AF4Offset = 1
                If zw > 20 Then AF4Offset = 2
                If zw > 30 Then AF4Offset = 3
                zw = zw - (AF4Offset * 10)
                '---------------------------------------------------------------------------

                DGH = 25.0
                ' Units 5–8 get a 50 base and units 1–4 a 25 base; only the CA series (tens 1)
                ' doubles it. Example c=12: 25 doubled to 50, so DG = ge + 100.
                If zw > 4 Then DGH = 50.0
                If AF4Offset = 1 Then DGH = DGH * 2
                l1 = ge + (DGH * 2)
                ' CS and CF series add 11 more; c=36 gives DGH 50 and DG = ge + 100 + 11.
                If AF4Offset >= 2 Then l1 = l1 + 11
                '-----------------------------------------------------------------------

                LTX1500 = False
                LTX2000 = False
                ' Units digit picks the length: 1/5 give 500, 2/6 give 1000, 3/7 give 1500, 4/8
                ' give 2000. So c=36 (zw 6) gives 1000.
                LC = 500
                If zw = 2 Or zw = 6 Then LC = 1000
                If zw = 3 Or zw = 7 Then LC = 1500 : LTX1500 = True
                If zw = 4 Or zw = 8 Then LC = 2000 : LTX2000 = True
                '---------------------- Oberer Zacken -------------------------------------------

                If AF2Offset = 0 Then
                    AF(2) = "B"
                End If
                ' A hundreds offset of 1 or 2 also turns AF4 into "B"; with offset 0 only AF2
                ' changes.
                If AF2Offset = 1 Then
                    AF(2) = "B"
                    AF(4) = "B"
                End If

                If AF2Offset = 2 Then
                    AF(2) = "B"
                    AF(4) = "B"
                End If
            End If
        End If

        zw = c
        ' The indexer adds or replaces I16, so the full undecoded variant number wins over any I16
        ' value CopyIndexToDic may have set.
        Var("I16") = zw.ToString

        ' Dictionary.Add throws if a key already exists, so none of these keys may come from
        ' CopyIndexToDic. Several keys carry differently named locals (DA gets WRB, L gets WE, L1
        ' gets DA, H gets WL, G gets H), and consumers see only the key names.
        Var.Add("DN", ge.ToString)
        Var.Add("DA", WRB.ToString)
        Var.Add("L", WE.ToString)
        Var.Add("LC", LC.ToString)
        Var.Add("DG", l1.ToString)
        Var.Add("L1", DA.ToString)
        Var.Add("A", D.ToString)
        Var.Add("LIP", G.ToString)
        Var.Add("LWL", WP.ToString)
        Var.Add("BWL", LS.ToString)
        Var.Add("H", WL.ToString)
        Var.Add("T", BWL.ToString)
        Var.Add("G", H.ToString)
        Var.Add("LP", l.ToString)
        Var.Add("AF1", AF(1).ToString)
        Var.Add("AF2", AF(2).ToString)
        Var.Add("AF3", AF(3).ToString)
        Var.Add("AF4", AF(4).ToString)
        Var.Add("AF5", AF(5).ToString)
        Var.Add("AF6", AF(6).ToString)
        Var.Add("VDIIND", Ind)

        Return Var

        'Allgemeine Reihenfolge: E-A-B-A-B-A
        '(keine Ohr)|E-A
        'WT |E-A-B-A
    End Function

    ''' <summary>
    ''' Builds the TVJ variables: picks a variant from the number and prefix of accessory keys, then
    ''' derives the opening positions LPTX/LPWT and the step count NWT from three record values.
    ''' </summary>
    Private Function Vars_TVJEasy(V110 As VDI110, ordercode As IOrdercodeBase) As System.Collections.Generic.Dictionary(Of String, String)
        '-------------------------------------------------------------------------------
        Dim c As Integer
        Dim p, s, v, x, y, as1, do1, if1, if2, is1, is2, sat, si, tfa As Integer
        Dim Ind, SIND As String
        Dim Var, Var_MWR As System.Collections.Generic.Dictionary(Of String, String)
        Dim WRB, WP, WE, DA, ge, D, l1, l, HRB, wtx, LS, WL, BWL, H, T, G, LP, l2, wwt1, wwt2 As Double
        Dim WS, LTX, RB, RD, E, F, A, LPTX, LPWT As Double
        Dim NTX, NWT As Integer
        Dim DGH, mwst As Double
        Dim AFBez As Integer
        Dim AF2Offset As Integer
        Dim AF4Offset As Integer
        Dim CAFCodelength As Integer

        ' No accessories, or a Nothing collection, gives variant 1. Two keys give 4. A single key
        ' gives 2 for a TX prefix and 3 for a WT prefix. Any other single key, or more than two
        ' keys, leaves c at its Integer default 0.
        If Not ordercode.Accessories Is Nothing Then
            Select Case ordercode.Accessories.Count
                Case Is = 0
                    c = 1 'Form TVJ ohne Ohren
                Case Is = 1
                    ' With exactly one key, ElementAtOrDefault(0) returns that key.
                    If ordercode.Accessories.Keys.ElementAtOrDefault(0).StartsWith("TX") Then c = 2 'Form TVJ mit Ohr
                    If ordercode.Accessories.Keys.ElementAtOrDefault(0).StartsWith("WT") Then c = 3 'Form TVJ mit Ohr
                Case Is = 2
                    c = 4 'Leichtausführung
            End Select
        Else
            c = 1
        End If

        ' Same index reads as the other builders; sat then drives the V730 lookups below.
        p = V110.V800(ordercode.VDI800)(eSatzart.SA200)
        s = V110.V800(ordercode.VDI800)(eSatzart.SA250)
        v = V110.V800(ordercode.VDI800)(eSatzart.SA260)
        x = V110.V800(ordercode.VDI800)(eSatzart.SA300)
        y = V110.V800(ordercode.VDI800)(eSatzart.SA350)
        as1 = V110.V800(ordercode.VDI800)(eSatzart.SA360)
        do1 = V110.V800(ordercode.VDI800)(eSatzart.SA400)
        if1 = V110.V800(ordercode.VDI800)(eSatzart.SA450)
        if2 = V110.V800(ordercode.VDI800)(eSatzart.SA460)
        is1 = V110.V800(ordercode.VDI800)(eSatzart.SA500)
        is2 = V110.V800(ordercode.VDI800)(eSatzart.SA550)
        si = V110.V800(ordercode.VDI800)(eSatzart.SA560)
        sat = V110.V800(ordercode.VDI800)(eSatzart.SA700)
        tfa = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
        AFBez = V110.V800(ordercode.VDI800)(eSatzart.SA760)

        Ind = CopyIndexToString(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Var = CopyIndexToDic(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Dim zw As Integer

        Dim AF(6) As String
        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' L1 and l1 are the same variable because VB names are case-insensitive. CInt rounds each
        ' record value to a whole number before it is stored as Double.
        L1 = CInt(V110.V730(sat).sArray(3))
        LS = CInt(V110.V730(sat).sArray(4))
        HRB = CInt(V110.V730(sat).sArray(5))
        WS = 1 'Gemeint ist Breite Innenschlitz
        LTX = 1500 'Gemeint ist Länge Innenschlitz
        RB = 38 'Breite des Durchgangslochs
        RD = 1 'Eckenradien größer als angegeben
        H = 50 'Gemeint ist Stegbreite mm
        ' CInt uses banker's rounding: LS 250 gives 2.5 and so 2, while LS 350 gives 3.5 and so 4.
        NTX = CInt(LS / 100) 'Gemeint ist Anzahl Zwischenstufen
        wtx = V110.V730(sat).V730(1).sArray(3)

        ' E and F are L1 and LS each enlarged by 34.
        E = L1 + 34
        F = LS + 34
        A = 38 'Denke das es raus kann.
        D = 13

        G = V110.V730(sat).V730(1).sArray(4)
        ' Example: L1 = 100 gives (100 − 28.713) / 42.426 ≈ 1.68, so NWT = 2.
        NWT = CInt((L1 - 28.713) / 42.426)

        ' Variants 2 and 3 place a single opening at HRB plus half of LS + L1. Variants 0 and 1
        ' leave LPTX and LPWT at 0 and keep the default AF letters.
        If c = 2 Then
            LPTX = HRB + ((LS + L1) / 2)
            AF(2) = "B"
        End If
        If c = 3 Then LPWT = HRB + ((LS + L1) / 2) : AF(2) = "B"
        ' Variant 4 chains both openings, e.g. HRB 50, LS 200, L1 100, wtx 30: LPWT = 50 + 150 =
        ' 200, LPTX = 200 + 30 + 150 = 380.
        If c = 4 Then
            LPWT = HRB + ((LS + L1) / 2)
            LPTX = LPWT + wtx + ((LS + L1) / 2)
            AF(2) = "B" : AF(4) = "B"
        End If

        ' Output keys differ from the locals: H carries L1, L carries HRB, B carries LS, S carries
        ' the fixed 50 in H, and R carries G. Add throws if a key already exists.
        Var.Add("H", L1.ToString)
        Var.Add("L", HRB.ToString)
        Var.Add("B", LS.ToString)
        Var.Add("WS", WS.ToString)
        Var.Add("LTX", LTX.ToString)
        Var.Add("S", H.ToString)
        Var.Add("RB", RB.ToString)
        Var.Add("RD", RD.ToString)
        Var.Add("LPTX", LPTX.ToString)
        Var.Add("E", E.ToString)
        Var.Add("F", F.ToString)
        Var.Add("A", A.ToString)
        Var.Add("D", D.ToString)
        Var.Add("R", G.ToString)
        Var.Add("LPWT", LPWT.ToString)
        Var.Add("NTX", NTX.ToString)
        Var.Add("NWT", NWT.ToString)
        Var.Add("AF1", AF(1).ToString)
        Var.Add("AF2", AF(2).ToString)
        Var.Add("AF3", AF(3).ToString)
        Var.Add("AF4", AF(4).ToString)
        Var.Add("AF5", AF(5).ToString)
        Var.Add("AF6", AF(6).ToString)
        Var.Add("VDIIND", Ind)

        Return Var

    End Function

    ''' <summary>
    ''' Builds the TVJD variables with the same variant rules, record reads, formulas and output
    ''' keys as Vars_TVJEasy.
    ''' </summary>
    Private Function Vars_TVJDEasy(V110 As VDI110, ordercode As IOrdercodeBase) As System.Collections.Generic.Dictionary(Of String, String)
        '-------------------------------------------------------------------------------
        Dim c As Integer
        Dim p, s, v, x, y, as1, do1, if1, if2, is1, is2, sat, si, tfa As Integer
        Dim Ind, SIND As String
        Dim Var, Var_MWR As System.Collections.Generic.Dictionary(Of String, String)
        Dim WRB, WP, WE, DA, ge, D, l1, l, HRB, wtx, LS, WL, BWL, H, T, G, LP, l2, wwt1, wwt2 As Double
        Dim WS, LTX, RB, RD, E, F, A, LPTX, LPWT As Double
        Dim NTX, NWT As Integer
        Dim DGH, mwst As Double
        Dim AFBez As Integer
        Dim AF2Offset As Integer
        Dim AF4Offset As Integer
        Dim CAFCodelength As Integer

        ' Unlike the TVJ builder there is no Nothing check, so Accessories must be set or reading
        ' Count throws. A single key without a TX or WT prefix leaves c at 0, as do three or more
        ' keys.
        Select Case ordercode.Accessories.Count
            Case = 0
                c = 1
            Case = 1
                If ordercode.Accessories.Keys.ElementAtOrDefault(0).StartsWith("TX") Then
                    c = 2 'Form TVJ mit Ohr
                End If
                If ordercode.Accessories.Keys.ElementAtOrDefault(0).StartsWith("WT") Then
                    c = 3 'Form TVJ mit Ohr
                End If
            Case = 2
                c = 4 'Leichtausführung
        End Select

        p = V110.V800(ordercode.VDI800)(eSatzart.SA200)
        s = V110.V800(ordercode.VDI800)(eSatzart.SA250)
        v = V110.V800(ordercode.VDI800)(eSatzart.SA260)
        x = V110.V800(ordercode.VDI800)(eSatzart.SA300)
        y = V110.V800(ordercode.VDI800)(eSatzart.SA350)
        as1 = V110.V800(ordercode.VDI800)(eSatzart.SA360)
        do1 = V110.V800(ordercode.VDI800)(eSatzart.SA400)
        if1 = V110.V800(ordercode.VDI800)(eSatzart.SA450)
        if2 = V110.V800(ordercode.VDI800)(eSatzart.SA460)
        is1 = V110.V800(ordercode.VDI800)(eSatzart.SA500)
        is2 = V110.V800(ordercode.VDI800)(eSatzart.SA550)
        si = V110.V800(ordercode.VDI800)(eSatzart.SA560)
        sat = V110.V800(ordercode.VDI800)(eSatzart.SA700)
        tfa = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
        AFBez = V110.V800(ordercode.VDI800)(eSatzart.SA760)

        Ind = CopyIndexToString(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Var = CopyIndexToDic(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Dim zw As Integer

        Dim AF(6) As String
        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' CInt rounds each value to a whole number; L1 is the same variable as l1.
        L1 = CInt(V110.V730(sat).sArray(3))
        LS = CInt(V110.V730(sat).sArray(4))
        HRB = CInt(V110.V730(sat).sArray(5))
        WS = 1 'Gemeint ist Breite Innenschlitz
        LTX = 1500 'Gemeint ist Länge Innenschlitz
        RB = 38 'Breite des Durchgangslochs
        RD = 1 'Eckenradien größer als angegeben
        H = 50 'Gemeint ist Stegbreite mm
        NTX = CInt(LS / 100) 'Gemeint ist Anzahl Zwischenstufen
        wtx = V110.V730(sat).V730(1).sArray(3)

        E = L1 + 34
        F = LS + 34
        A = 38 'Denke das es raus kann.
        D = 13

        G = V110.V730(sat).V730(1).sArray(4)
        ' NWT uses the same formula as in Vars_TVJEasy, e.g. L1 = 100 gives 2.
        NWT = CInt((L1 - 28.713) / 42.426)

        If c = 2 Then
            LPTX = HRB + ((LS + L1) / 2)
            AF(2) = "B"
        End If
        If c = 3 Then LPWT = HRB + ((LS + L1) / 2) : AF(2) = "B"
        ' Variant 4 places LPWT first and LPTX beyond it by wtx plus half of LS + L1.
        If c = 4 Then
            LPWT = HRB + ((LS + L1) / 2)
            LPTX = LPWT + wtx + ((LS + L1) / 2)
            AF(2) = "B" : AF(4) = "B"
        End If

        ' Same key mapping as Vars_TVJEasy; unset positions are written as 0.
        Var.Add("H", L1.ToString)
        Var.Add("L", HRB.ToString)
        Var.Add("B", LS.ToString)
        Var.Add("WS", WS.ToString)
        Var.Add("LTX", LTX.ToString)
        Var.Add("S", H.ToString)
        Var.Add("RB", RB.ToString)
        Var.Add("RD", RD.ToString)
        Var.Add("LPTX", LPTX.ToString)
        Var.Add("E", E.ToString)
        Var.Add("F", F.ToString)
        Var.Add("A", A.ToString)
        Var.Add("D", D.ToString)
        Var.Add("R", G.ToString)
        Var.Add("LPWT", LPWT.ToString)
        Var.Add("NTX", NTX.ToString)
        Var.Add("NWT", NWT.ToString)
        Var.Add("AF1", AF(1).ToString)
        Var.Add("AF2", AF(2).ToString)
        Var.Add("AF3", AF(3).ToString)
        Var.Add("AF4", AF(4).ToString)
        Var.Add("AF5", AF(5).ToString)
        Var.Add("AF6", AF(6).ToString)
        Var.Add("VDIIND", Ind)

        Return Var

    End Function

    ''' <summary>
    ''' Builds the TVZ variables: reads dimensions from three sub-records of the V730 record, sets
    ''' LIP from the x index, and derives the TS and WT opening positions and the step count NWT.
    ''' </summary>
    Private Function Vars_TVZEasy(V110 As VDI110, ordercode As IOrdercodeBase) As System.Collections.Generic.Dictionary(Of String, String)
        '-------------------------------------------------------------------------------
        Dim c As Integer
        Dim p, s, v, x, y, as1, do1, if1, if2, is1, is2, sat, si, tfa As Integer
        Dim Ind, SIND As String
        Dim Var, Var_MWR As System.Collections.Generic.Dictionary(Of String, String)
        Dim WRB, WP, WE, DA, ge, D, l1, l, HRB, wtx, LS, WL, BWL, H, T, G, LP, l2, wwt1, wwt2 As Double
        Dim HF, DF, R, FS As Double
        Dim LTS, LPTS, LP1 As Double
        Dim DN, BZ, HZ, AZ, RZ, E, F, WS, BS, LIP, LTX, RD, A, LPWT As Double
        Dim NWT As Integer
        Dim DGH, mwst As Double
        Dim AFBez As Integer
        Dim AF2Offset As Integer
        Dim AF4Offset As Integer
        Dim CAFCodelength As Integer

        ' A single key with a TS prefix gives 2 and one with a WT prefix gives 3. Other single
        ' keys, or three or more keys, leave c at 0; an empty or Nothing collection gives 1.
        If ordercode.Accessories IsNot Nothing Then
            Select Case ordercode.Accessories.Count
                Case = 0
                    c = 1
                Case = 1
                    If ordercode.Accessories.Keys.ElementAtOrDefault(0).StartsWith("TS") Then
                        c = 2 'Form TVZ mit Ohr
                    End If
                    If ordercode.Accessories.Keys.ElementAtOrDefault(0).StartsWith("WT") Then
                        c = 3 'Form TVZ mit Ohr
                    End If
                Case = 2
                    c = 4 'Leichtausführung
            End Select
        Else
            c = 1
        End If

        p = V110.V800(ordercode.VDI800)(eSatzart.SA200)
        s = V110.V800(ordercode.VDI800)(eSatzart.SA250)
        v = V110.V800(ordercode.VDI800)(eSatzart.SA260)
        x = V110.V800(ordercode.VDI800)(eSatzart.SA300)
        y = V110.V800(ordercode.VDI800)(eSatzart.SA350)
        as1 = V110.V800(ordercode.VDI800)(eSatzart.SA360)
        do1 = V110.V800(ordercode.VDI800)(eSatzart.SA400)
        if1 = V110.V800(ordercode.VDI800)(eSatzart.SA450)
        if2 = V110.V800(ordercode.VDI800)(eSatzart.SA460)
        is1 = V110.V800(ordercode.VDI800)(eSatzart.SA500)
        is2 = V110.V800(ordercode.VDI800)(eSatzart.SA550)
        si = V110.V800(ordercode.VDI800)(eSatzart.SA560)
        sat = V110.V800(ordercode.VDI800)(eSatzart.SA700)
        tfa = V110.V800(ordercode.VDI800)(eSatzart.SA71001)
        AFBez = V110.V800(ordercode.VDI800)(eSatzart.SA760)

        Ind = CopyIndexToString(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Var = CopyIndexToDic(c, p, s, v, x, y, as1, do1, if1, if2, is1, is2, si, sat)
        Dim zw As Integer

        Dim AF(6) As String
        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' DN is rounded with CInt. L, BZ, HZ, AZ and RZ come unrounded from the first sub-record.
        ' L here is the l variable declared above.
        DN = CInt(V110.V730(sat).sArray(6))
        L = V110.V730(sat).V730(1).sArray(3)
        BZ = V110.V730(sat).V730(1).sArray(4)
        HZ = V110.V730(sat).V730(1).sArray(5)
        AZ = V110.V730(sat).V730(1).sArray(6)
        RZ = V110.V730(sat).V730(1).sArray(7)


        ' Example: RZ 40 and BZ 200 give E = 74, F = 132 and R = 98 (output as G).
        E = RZ + 34
        F = BZ - 68
        R = BZ - 102

        WS = 1
        BS = 1
        LIP = 0
        ' LIP is 1 only when the x index equals 2, otherwise 0.
        If x = 2 Then LIP = 1 'Stegklaue
        ' LTS comes from the second sub-record. LTX, wtx, LS and HRB come from the third, so the
        ' record needs at least three sub-records.
        LTS = V110.V730(sat).V730(2).sArray(3)
        LTX = V110.V730(sat).V730(3).sArray(3) 'Tragöse
        wtx = V110.V730(sat).V730(3).sArray(4)
        LS = V110.V730(sat).V730(3).sArray(5)
        HRB = V110.V730(sat).V730(3).sArray(6)
        RD = 10.0 'Randdicke der Tragöse
        A = 10.45 'Ausschnitt für Kette
        ' Same step formula as the TVJ builders but driven by LS, e.g. LS = 100 gives NWT = 2.
        NWT = CInt((LS - 28.713) / 42.426)

        ' Variants 2 and 3 put the single opening at L + AZ plus half of BZ + HZ.
        If c = 2 Then
            LPTS = L + AZ + ((BZ + HZ) / 2)
            AF(2) = "B"
        End If
        If c = 3 Then LPWT = L + AZ + ((BZ + HZ) / 2) : AF(2) = "B"

        ' Example: L 400, AZ 20, BZ 100, HZ 60, LTX 120 give LPWT = 400 + 20 + 80 = 500 and LPTS =
        ' 500 + 120 + 80 = 700.
        If c = 4 Then
            LPWT = L + AZ + ((BZ + HZ) / 2)
            LPTS = LPWT + LTX + ((BZ + HZ) / 2)
            AF(2) = "B" : AF(4) = "B"
        End If

        ' Several keys carry other locals: G gets R, LWT gets LTX, B gets wtx, H gets LS, A gets
        ' HRB, D gets RD and R gets A. Add throws if CopyIndexToDic already supplied any of these
        ' keys.
        Var.Add("DN", DN.ToString)
        Var.Add("L", L.ToString)
        Var.Add("BZ", BZ.ToString)
        Var.Add("HZ", HZ.ToString)
        Var.Add("AZ", AZ.ToString)
        Var.Add("E", E.ToString)
        Var.Add("F", F.ToString)
        Var.Add("RZ", RZ.ToString)
        Var.Add("G", R.ToString)
        Var.Add("WS", WS.ToString)
        Var.Add("BS", BS.ToString)
        Var.Add("LIP", LIP.ToString)
        Var.Add("LTS", LTS.ToString)
        Var.Add("LPTS", LPTS.ToString)
        Var.Add("LWT", LTX.ToString)
        Var.Add("B", wtx.ToString)
        Var.Add("H", LS.ToString)
        Var.Add("A", HRB.ToString)
        Var.Add("D", RD.ToString)
        Var.Add("R", A.ToString)
        Var.Add("LPWT", LPWT.ToString)
        Var.Add("NWT", NWT.ToString)
        Var.Add("AF1", AF(1).ToString)
        Var.Add("AF2", AF(2).ToString)
        Var.Add("AF3", AF(3).ToString)
        Var.Add("AF4", AF(4).ToString)
        Var.Add("AF5", AF(5).ToString)
        Var.Add("AF6", AF(6).ToString)
        Var.Add("VDIIND", Ind)

        Return Var

    End Function


End Class
