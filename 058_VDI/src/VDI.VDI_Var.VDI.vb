' Builds dictionaries of named string values for several product variants from VDI record data.
' Most methods read one integer index per record type from V110.V800 for the order's VDI800 key.
' They pass these to CopyIndexToString and CopyIndexToDic to get an index string and a base
' dictionary, then read dimensions from the V110 record picked by the SA700 index (and its V730
' entry 1). Derived values are added under fixed keys. Vars_VFC also turns the order's accessory
' keys into an option code, and Vars_AK and Vars_AKK get their SA500 value from helper functions
' instead of V800.
Imports Tools

Partial Public Class VDI_Part35
    Inherits VDI

#Region "Version 17  Vars"
    ''' <summary>
    ''' Returns index values plus dimensions for the VFC variant. It first folds the order's
    ''' accessory keys into a two-digit option code AF: tens digit for the accessory family, units
    ''' digit for hose size and length. AF replaces the SA160 index that the other methods pass
    ''' first to CopyIndexToString. It then splits AF back into digits to derive hose diameter DG,
    ''' hose length LC, LPC and option letters.
    ''' </summary>
    Private Function Vars_VFC(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Farbe As Integer
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer
        ' AF stays 1 when there are no accessories or no rule below matches.
        Dim AF As Integer = 1
        Dim Saugschlauch_025 As Boolean
        Dim Saugschlauch_050 As Boolean
        Dim Saugschlauch_100 As Boolean
        Dim Saugschlauch_Lg_500 As Boolean
        Dim Saugschlauch_Lg_1000 As Boolean
        Dim Saugschlauch_Lg_1500 As Boolean
        Dim Saugschlauch_Lg_2000 As Boolean
        Dim Zubehoer_CS As Boolean
        Dim Zubehoer_CF As Boolean
        Dim Zubehoer_CA As Boolean
        Dim Zubehoer_EL As Boolean
        Dim Zubehoer_WL As Boolean

        Dim VDIIND As String

        Dim lRueck As Dictionary(Of String, String)

        Dim DN As Double
        Dim LC As Double
        Dim DG As Double
        Dim LPC As Double
        Dim LWL As Double
        Dim BWL As Double
        Dim H As Double
        Dim T As Double
        Dim G As Double
        Dim LP As Double
        Dim LIP As Double

        Dim AF1 As String()
        Dim AFIndex As Integer

        ' Flags are set across all accessory keys together, so a hose size from one key and a
        ' length from another key can still combine in the rules below.
        If ordercode.Accessories IsNot Nothing Then
            If ordercode.Accessories.Count > 0 Then
                For Each sKey As String In ordercode.Accessories.Keys
                    ' A key such as "CS025/x1000" splits into "CS025" for the hose size and
                    ' "x1000" for the length.
                    Dim sTeile As String() = sKey.Split("/"c)
                    ' Select Case True stops at the first true case, so each key sets at most one
                    ' size flag, one length flag and one family flag.
                    Select Case True
                        Case sTeile(0).Contains("025")
                            Saugschlauch_025 = True
                        Case sTeile(0).Contains("050")
                            Saugschlauch_050 = True
                        Case sTeile(0).Contains("100")
                            Saugschlauch_100 = True
                    End Select
                    ' A key with no "/" has only one part and sets no length flag.
                    If sTeile.GetUpperBound(0) > 0 Then
                        Select Case True
                            Case sTeile(1).Contains("x500")
                                Saugschlauch_Lg_500 = True
                            Case sTeile(1).Contains("x1000")
                                Saugschlauch_Lg_1000 = True
                            Case sTeile(1).Contains("x1500")
                                Saugschlauch_Lg_1500 = True
                            Case sTeile(1).Contains("x2000")
                                Saugschlauch_Lg_2000 = True
                        End Select
                    End If
                    ' The family is taken from the key's first two characters, not from the split
                    ' parts.
                    Select Case True
                        Case sKey.StartsWith("CS")
                            Zubehoer_CS = True
                        Case sKey.StartsWith("CA")
                            Zubehoer_CA = True
                        Case sKey.StartsWith("CF")
                            Zubehoer_CF = True
                        Case sKey.StartsWith("EL")
                            Zubehoer_EL = True
                        Case sKey.StartsWith("WL")
                            Zubehoer_WL = True
                    End Select
                Next
            End If
            ' EL or WL without CF or CA gives codes 2 or 3, with WL winning when both are present.
            ' Every later rule that matches overwrites AF, so the last matching line decides. For
            ' example, CF wins over CS and CA when several families match.
            If Zubehoer_EL And Not (Zubehoer_CF Or Zubehoer_CA Or Zubehoer_CF) Then AF = 2
            If Zubehoer_WL And Not (Zubehoer_CF Or Zubehoer_CA Or Zubehoer_CF) Then AF = 3
            ' CA with hose 050 uses units 1 to 3 and hose 100 uses units 5 to 7. Example: CA050
            ' with x1500 gives AF = 13.
            If Zubehoer_CA And Saugschlauch_050 And Saugschlauch_Lg_500 Then AF = 11
            If Zubehoer_CA And Saugschlauch_050 And Saugschlauch_Lg_1000 Then AF = 12
            If Zubehoer_CA And Saugschlauch_050 And Saugschlauch_Lg_1500 Then AF = 13
            If Zubehoer_CA And Saugschlauch_100 And Saugschlauch_Lg_500 Then AF = 15
            If Zubehoer_CA And Saugschlauch_100 And Saugschlauch_Lg_1000 Then AF = 16
            If Zubehoer_CA And Saugschlauch_100 And Saugschlauch_Lg_1500 Then AF = 17
            ' Example: the key "CS025/x1000" sets CS, 025 and x1000, so this group yields AF = 22.
            If Zubehoer_CS And Saugschlauch_025 And Saugschlauch_Lg_500 Then AF = 21
            If Zubehoer_CS And Saugschlauch_025 And Saugschlauch_Lg_1000 Then AF = 22
            If Zubehoer_CS And Saugschlauch_025 And Saugschlauch_Lg_1500 Then AF = 23
            If Zubehoer_CS And Saugschlauch_050 And Saugschlauch_Lg_500 Then AF = 25
            If Zubehoer_CS And Saugschlauch_050 And Saugschlauch_Lg_1000 Then AF = 26
            If Zubehoer_CS And Saugschlauch_050 And Saugschlauch_Lg_1500 Then AF = 27
            ' CF is the only family whose rules accept a length of 2000, giving units 4 or 8.
            If Zubehoer_CF And Saugschlauch_025 And Saugschlauch_Lg_500 Then AF = 31
            If Zubehoer_CF And Saugschlauch_025 And Saugschlauch_Lg_1000 Then AF = 32
            If Zubehoer_CF And Saugschlauch_025 And Saugschlauch_Lg_1500 Then AF = 33
            If Zubehoer_CF And Saugschlauch_025 And Saugschlauch_Lg_2000 Then AF = 34
            If Zubehoer_CF And Saugschlauch_050 And Saugschlauch_Lg_500 Then AF = 35
            If Zubehoer_CF And Saugschlauch_050 And Saugschlauch_Lg_1000 Then AF = 36
            If Zubehoer_CF And Saugschlauch_050 And Saugschlauch_Lg_1500 Then AF = 37
            If Zubehoer_CF And Saugschlauch_050 And Saugschlauch_Lg_2000 Then AF = 38
        End If

        ' Each lookup takes the index stored for this order's VDI800 key under one record type; iM
        ' later selects the V110 record that supplies the dimensions.
        Dim iA As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iB As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iC As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iD As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iE As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim [iF] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iG As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iH As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iI As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iJ As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iL As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iM As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim [iN] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iP As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)

        ' The option code AF goes into the first slot, so VDIIND and the base dictionary carry it
        ' instead of an SA160 index; the trailing 0 fills the last slot.
        VDIIND = CopyIndexToString(AF, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)
        lRueck = CopyIndexToDic(AF, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)

        ' Keeps the combined code, because the branch below strips its digits off AF in place.
        AFIndex = AF

        ' Index 0 is a placeholder; only entries 1 to 6 are written out as AF1 to AF6.
        AF1 = New String() {"", "E", "A", "B", "A", "B", "A"}

        ' CInt converts the record's text using the current culture and throws
        ' InvalidCastException on non-numeric text.
        DN = CInt(V110(iM).sArray(6))
        LWL = CInt(V110(iM).V730(1).sArray(3))
        ' BWL is the only dimension converted with CDbl, so it keeps a fractional part that the
        ' CInt conversions round away.
        BWL = CDbl(V110(iM).V730(1).sArray(4))
        H = CInt(V110(iM).V730(1).sArray(5))
        T = CInt(V110(iM).V730(1).sArray(6))
        G = CInt(V110(iM).V730(1).sArray(7))
        LIP = 1
        ' Example: DN = 100 gives LP = 332, which LPC keeps unless a hundreds digit is set below.
        LP = 232 + DN
        LPC = LP
        If AF > 1 Then
            ' Codes 2 and 3 come from the EL/WL rules and carry no hose data, so they only change
            ' the second letter.
            If AF = 2 Or AF = 3 Then
                AF1(2) = "B"
            Else

                ' The hundreds digit of AF counts suction units; every code assigned above is
                ' below 100, so it is 0 for those codes.
                Dim Anzahl_Absauger As Integer = 0
                If AF > 100 Then
                    Anzahl_Absauger = 1
                End If
                If AF > 200 Then
                    Anzahl_Absauger = 2
                End If
                ' Removes the hundreds so that the tens digit can be tested next.
                AF = AF - Anzahl_Absauger * 100


                ' Tens digit: 1 for CA codes, 2 for CS codes, 3 for CF codes.
                Dim Menge_Absauger As Integer = 0
                If AF > 10 Then
                    Menge_Absauger = 1
                End If
                If AF > 20 Then
                    Menge_Absauger = 2
                End If
                If AF > 30 Then
                    Menge_Absauger = 3
                End If

                ' What remains is the units digit, 1 to 8. Example: 22 minus 2 times 10 leaves 2.
                AF = AF - Menge_Absauger * 10

                ' Units 1 to 4 mean the base hose size 25 and units 5 to 8 mean 50.
                Dim Saugschlauch As Double = 25
                If AF > 4 Then
                    Saugschlauch = 50
                End If

                ' CA codes use units 1 to 3 for hose 050 and 5 to 7 for hose 100, so doubling
                ' gives 50 or 100.
                If Menge_Absauger = 1 Then
                    Saugschlauch *= 2
                End If

                ' Example: AF = 22 with DN = 100 gives hose 25 and DG = 100 + 50 = 150, and then
                ' 161 after the CS/CF increment below.
                DG = DN + (Saugschlauch * 2)

                ' CS and CF codes (tens digit 2 or 3) add 11 to the diameter; CA codes do not.
                If Menge_Absauger >= 2 Then
                    DG += 11
                End If

                ' The units digit encodes the length: 1 or 5 gives 500, 2 or 6 gives 1000, 3 or 7
                ' gives 1500, 4 or 8 gives 2000. For example, AF = 22 leaves 2, so LC = 1000.
                LC = 500
                If AF = 2 Or AF = 6 Then LC = 1000
                If AF = 3 Or AF = 7 Then LC = 1500
                If AF = 4 Or AF = 8 Then LC = 2000

                ' With no hundreds digit LPC stays equal to LP, and only the second letter changes
                ' to "B".
                If Anzahl_Absauger = 0 Then
                    AF1(2) = "B"
                End If
                ' One suction unit extends LPC by a further DN plus 375; for example, DN = 100
                ' gives 232 + 100 + 375 + 100 = 807.
                If Anzahl_Absauger = 1 Then
                    LPC = 232 + DN + 375 + DN
                    AF1(2) = "B"
                    AF1(4) = "B"
                End If
                ' Two suction units use the record's LWL in place of the fixed 375.
                If Anzahl_Absauger = 2 Then
                    LPC = 232 + DN + LWL + DN
                    AF1(2) = "B"
                    AF1(4) = "B"
                End If
            End If
        End If
        AF = AFIndex

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic already returned any of these
        ' keys. Double.ToString formats with the current culture, which matters for BWL's decimal
        ' separator.
        lRueck.Add("DN", DN.ToString)
        lRueck.Add("LC", LC.ToString)
        lRueck.Add("DG", DG.ToString)
        lRueck.Add("LPC", LPC.ToString)
        lRueck.Add("LWL", LWL.ToString)
        lRueck.Add("BWL", BWL.ToString)
        lRueck.Add("H", H.ToString)
        lRueck.Add("T", T.ToString)
        lRueck.Add("G", G.ToString)
        lRueck.Add("LP", LP.ToString)
        lRueck.Add("LIP", LIP.ToString)

        ' Each letter comes from the default array unless the branch above changed entry 2 or 4 to
        ' "B".
        lRueck.Add("AF1", AF1(1).ToString)
        lRueck.Add("AF2", AF1(2).ToString)
        lRueck.Add("AF3", AF1(3).ToString)
        lRueck.Add("AF4", AF1(4).ToString)
        lRueck.Add("AF5", AF1(5).ToString)
        lRueck.Add("AF6", AF1(6).ToString)

        ' Farbe, Farbe1 and Farbe2 are never assigned in this method, so these keys carry the
        ' Integer default 0.
        lRueck.Add("FARBE", Farbe.ToString)
        lRueck.Add("FARBE1", Farbe1.ToString)
        lRueck.Add("FARBE2", Farbe2.ToString)

        lRueck.Add("VDIIND", VDIIND)

        ' The SA71001 index is exposed under its own key because it is not among the values passed
        ' to CopyIndexToDic.
        lRueck.Add("I71001", [iN].ToString)
        Return lRueck
    End Function
    ''' <summary>
    ''' Returns the base index data for the VFR variant plus a single dimension, DN.
    ''' </summary>
    Private Function Vars_VFR(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim iT As Integer
        Dim Farbe As Integer
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer

        Dim lRueck As Dictionary(Of String, String)

        Dim AFilter As String

        ' Here the SA160 index fills the first slot of the index string, where Vars_VFC uses its
        ' accessory code.
        iT = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        Dim iA As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iB As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iC As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iD As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iE As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim [iF] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iG As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iH As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iI As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iJ As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iL As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iM As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim [iN] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iP As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)

        AFilter = CopyIndexToString(iT, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)
        lRueck = CopyIndexToDic(iT, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)

        ' DN is read through VdiRWert from field 7 of the SA700 record selected by iM, rather than
        ' through sArray as in Vars_VFC.
        lRueck.Add("DN", VdiRWert("700", iM, 7).ToString)

        ' These three values are never assigned here, so each key holds 0.
        lRueck.Add("FARBE", Farbe.ToString)
        lRueck.Add("FARBE1", Farbe1.ToString)
        lRueck.Add("FARBE2", Farbe2.ToString)

        lRueck.Add("VDIIND", AFilter)

        Return lRueck
    End Function
    ''' <summary>
    ''' Returns the base index data for the VME variant plus height, length and width taken from the
    ''' SA700 record selected by iM.
    ''' </summary>
    Private Function Vars_VME(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Farbe1 As Integer

        Dim VDIIND As String

        Dim lRueck As Dictionary(Of String, String)

        Dim H As Double
        Dim L As Double
        Dim B As Double
        Dim WS As Double

        Dim iT As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        Dim iA As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iB As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iC As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iD As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iE As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim [iF] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iG As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iH As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iI As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iJ As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iL As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iM As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim [iN] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iP As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)

        VDIIND = CopyIndexToString(iT, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)

        lRueck = CopyIndexToDic(iT, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)


        ' Fields 3, 4 and 5 of the selected record are read as H, B and L, in that order.
        H = CInt(V110(iM).sArray(3))
        B = CInt(V110(iM).sArray(4))
        L = CInt(V110(iM).sArray(5))

        ' WS is fixed at 1 and does not depend on the record.
        WS = 1

        lRueck.Add("H", H.ToString)
        lRueck.Add("L", L.ToString)
        lRueck.Add("B", B.ToString)
        lRueck.Add("WS", WS.ToString)

        lRueck.Add("FARBE1", Farbe1.ToString)
        lRueck.Add("VDIIND", VDIIND)

        Return lRueck
    End Function
    ''' <summary>
    ''' Returns the base index data for the VMR variant. It adds DN, the values from fields 4 to 12
    ''' of V730 entry 1, and fixed lengths chosen by the SA300 and SA350 indices.
    ''' </summary>
    Private Function Vars_VMR(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Farbe As Integer
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer

        Dim VDIIND As String
        Dim lRueck As Dictionary(Of String, String)

        Dim DN As Double
        Dim DLK As Double
        Dim B As Double
        Dim S As Double
        Dim N As Integer
        Dim H1 As Double
        Dim H2 As Double
        Dim H3 As Double
        Dim H4 As Double
        Dim RM As Double

        Dim A As Double
        Dim L As Double
        Dim LIP As Integer

        Dim iT As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        Dim iA As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iB As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iC As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iD As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iE As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim [iF] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iG As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iH As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iI As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iJ As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iL As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iM As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim [iN] As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iP As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)

        VDIIND = CopyIndexToString(iT, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)

        lRueck = CopyIndexToDic(iT, iA, iB, iC, iD, iE, [iF], iG, iH, iI, iJ, iK, iL, iM, 0)

        ' DN comes from the record itself, while the remaining values come from its V730 entry 1;
        ' N is read as an integer through VdiIWert.
        DN = VdiRWert("700", iM, 7)
        DLK = VdiRWert("700", iM, "730", 1, 4)
        B = VdiRWert("700", iM, "730", 1, 5)
        S = VdiRWert("700", iM, "730", 1, 6)
        N = VdiIWert("700", iM, "730", 1, 7)
        H1 = VdiRWert("700", iM, "730", 1, 8)
        H2 = VdiRWert("700", iM, "730", 1, 9)
        H3 = VdiRWert("700", iM, "730", 1, 10)
        H4 = VdiRWert("700", iM, "730", 1, 11)
        RM = VdiRWert("700", iM, "730", 1, 12)
        ' Defaults L = 310 and A = 50 apply to any SA300 index other than 2 or 3. Index 2 gives
        ' 290 and 40, and index 3 gives 298 and 44.
        L = 310
        A = 50
        If iD = 2 Then A = 40
        If iD = 2 Then L = 290
        If iD = 3 Then A = 44
        If iD = 3 Then L = 298

        ' LIP is 1 only when the SA350 index is 3, and 0 otherwise.
        LIP = 0
        If iE = 3 Then LIP = 1

        lRueck.Add("DN", DN.ToString)
        lRueck.Add("DLK", DLK.ToString)
        lRueck.Add("B", B.ToString)
        lRueck.Add("S", S.ToString)
        lRueck.Add("N", N.ToString)
        lRueck.Add("H1", H1.ToString)
        lRueck.Add("H2", H2.ToString)
        lRueck.Add("H3", H3.ToString)
        lRueck.Add("H4", H4.ToString)
        lRueck.Add("RM", RM.ToString)
        lRueck.Add("A", A.ToString)
        lRueck.Add("L", L.ToString)
        lRueck.Add("LIP", LIP.ToString)

        lRueck.Add("FARBE", Farbe.ToString)
        lRueck.Add("FARBE1", Farbe1.ToString)
        lRueck.Add("FARBE2", Farbe2.ToString)
        lRueck.Add("VDIIND", VDIIND)

        Return lRueck
    End Function

    ''' <summary>
    ''' Returns dimensions and raw index values for the AK variant. It builds its result dictionary
    ''' directly, not through CopyIndexToDic. The Farbe variables here hold the SA160, SA200 and
    ''' SA250 indices, and the SA500 index comes from VDIINDEX_AK.
    ''' </summary>
    Private Function Vars_AK(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Farbe As Integer = 0
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer = 0
        Farbe = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        Farbe1 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Farbe2 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim DF As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim dwk As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim DL As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim DL2 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim DLK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim DRN As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim HA As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        ' KS is taken from VDIINDEX_AK with record type "500" and not from V800, so it can differ
        ' from the stored SA500 index.
        Dim KS As Integer = VDIINDEX_AK(V110, ordercode, "500")
        Dim LEDWK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim LEDR As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim MaschinenBreite As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim I71001 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim I760 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)
        Dim VDIIND As String
        ' Joins twelve indices with "/", each zero-padded to three digits, or "???" when the index
        ' is 0 or negative. SA360 and SA700 are left out. Example: Farbe = 1 and Farbe1 = 12 begin
        ' the string "001/012/".
        VDIIND = $"{If(Farbe > 0, Farbe.ToString("000"), "???")}/{If(Farbe1 > 0, Farbe1.ToString("000"), "???")}/{If(Farbe2 > 0, Farbe2.ToString("000"), "???")}/{If(DF > 0, DF.ToString("000"), "???")}/{If(dwk > 0, dwk.ToString("000"), "???")}/{If(DL > 0, DL.ToString("000"), "???")}/{If(DLK > 0, DLK.ToString("000"), "???")}/{If(DRN > 0, DRN.ToString("000"), "???")}/{If(HA > 0, HA.ToString("000"), "???")}/{If(KS > 0, KS.ToString("000"), "???")}/{If(LEDWK > 0, LEDWK.ToString("000"), "???")}/{If(LEDR > 0, LEDR.ToString("000"), "???")}"

        ' The SA700 index selects the V110 record that supplies DN and the V730 entry 1
        ' dimensions.
        Dim DN As Double = CInt(V110(MaschinenBreite).sArray(6))
        Dim L As Double
        Dim LK As Double
        Dim DLK2 As Double
        Dim A As Double
        Dim B As Double
        Dim S As Double
        Dim N As Integer

        ' Fields 3, 4 and 5 of V730 entry 1 hold the base lengths used for SA300 indices 1 or 2,
        ' 4, and 3 respectively.
        Dim L12 As Double = CInt(V110(MaschinenBreite).V730(1).sArray(3))
        Dim L4 As Double = CInt(V110(MaschinenBreite).V730(1).sArray(4))
        Dim L3 As Double = CInt(V110(MaschinenBreite).V730(1).sArray(5))
        ' A = 580 is the length that replaces L for SA300 indices 3 and 4 when KS is 3 or 4.
        A = 580
        DLK2 = CInt(V110(MaschinenBreite).V730(1).sArray(6))
        B = CInt(V110(MaschinenBreite).V730(1).sArray(7))
        S = CInt(V110(MaschinenBreite).V730(1).sArray(8))
        N = CInt(V110(MaschinenBreite).V730(1).sArray(9))
        ' "dwk = 1 = True" compares the Boolean result with True, so each test reduces to dwk = 1.
        ' Any SA300 index outside 1 to 4 leaves L and LK at 0.
        If dwk = 1 = True Or dwk = 2 = True Then
            L = L12
            LK = L / 2
            ' KS 3 or 4 overrides the record length: L becomes 600 and LK becomes 400 here.
            ' Otherwise LK is half of L; for example, L12 = 800 gives LK = 400.
            If KS = 3 = True Or KS = 4 = True Then L = 600
            If KS = 3 = True Or KS = 4 = True Then LK = L - 200
        End If
        If dwk = 3 = True Then
            L = L3
            LK = L / 2
            ' For SA300 index 3, KS 3 or 4 gives L = 580 and LK = 380; otherwise L3 = 700 would
            ' give LK = 350.
            If KS = 3 = True Or KS = 4 = True Then L = A
            If KS = 3 = True Or KS = 4 = True Then LK = L - 200
        End If
        If dwk = 4 = True Then
            L = L4
            LK = L / 2
            If KS = 3 = True Or KS = 4 = True Then L = A
            If KS = 3 = True Or KS = 4 = True Then LK = L - 200
        End If
        ' B1 = 50 is the value written under the key "A"; the local A = 580 is used only as a
        ' length.
        Dim B1 As Double = 50
        Dim WIN As Double = 45
        Dim LIP As Double = 0
        ' LIP is 1 only when the SA350 index is 3.
        If DL = 3 Then LIP = 1

        ' Keys I16 to I70 carry the raw indices as read, including 0 or negative values that
        ' VDIIND shows as "???". The key "DLK" carries the record dimension, while I40 carries the
        ' SA400 index.
        Return New Dictionary(Of String, String) From {
            {"DN", DN.ToString()},
            {"L", L.ToString()},
            {"LK", LK.ToString()},
            {"DLK", DLK2.ToString()},
            {"A", B1.ToString()},
            {"B", B.ToString()},
            {"S", S.ToString()},
            {"N", N.ToString()},
            {"WIN", WIN.ToString()},
            {"LIP", LIP.ToString()},
            {"I16", Farbe.ToString()},
            {"I20", Farbe1.ToString()},
            {"I25", Farbe2.ToString()},
            {"I26", DF.ToString()},
            {"I30", dwk.ToString()},
            {"I35", DL.ToString()},
            {"I40", DLK.ToString()},
            {"I45", DRN.ToString()},
            {"I46", HA.ToString()},
            {"I50", KS.ToString()},
            {"I55", LEDWK.ToString()},
            {"I56", LEDR.ToString()},
            {"I70", MaschinenBreite.ToString()},
            {"VDIIND", VDIIND}
        }
    End Function
    ''' <summary>
    ''' Returns the base index data and V730 dimensions for the AKK variant. The SA500 slot is
    ''' filled from VDIINDEX_AKK, which derives it from the order code's execution part.
    ''' </summary>
    Private Function Vars_AKK(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Farbe As Integer = 0
        Dim Farbe1 As Integer
        Dim Farbe2 As Integer = 0
        Farbe = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        Farbe1 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Farbe2 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim DF As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim dwk As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim DL As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim DL2 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim DLK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim DRN As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim HA As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        ' KS is 5, 3 or 1, depending on the execution part of the order code.
        Dim KS As Integer = VDIINDEX_AKK(V110, ordercode, "500")
        Dim LEDWK As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim LEDR As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim MaschinenBreite As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim I71001 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim I760 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)
        Dim VDIIND As String
        ' Unlike Vars_AK, this passes all fourteen indices, including SA360 (DL2) and SA700, to
        ' the shared helpers.
        VDIIND = CopyIndexToString(Farbe, Farbe1, Farbe2, DF, dwk, DL, DL2, DLK, DRN, HA, KS, LEDWK, LEDR, MaschinenBreite, 0)
        Dim lRueck As Dictionary(Of String, String)
        lRueck = CopyIndexToDic(Farbe, Farbe1, Farbe2, DF, dwk, DL, DL2, DLK, DRN, HA, KS, LEDWK, LEDR, MaschinenBreite, 0)

        ' DN comes from field 7 of the SA700 record selected by MaschinenBreite; the other
        ' dimensions come from fields 4 to 9 of its V730 entry 1.
        Dim DN As Double = VdiRWert("700", MaschinenBreite, 7)
        Dim L As Double
        Dim L2 As Double
        Dim DLK2 As Double
        Dim DF2 As Double
        Dim S As Double
        Dim N As Integer

        DLK2 = VdiRWert("700", MaschinenBreite, "730", 1, 4)
        DF2 = VdiRWert("700", MaschinenBreite, "730", 1, 5)
        L = VdiRWert("700", MaschinenBreite, "730", 1, 6)
        L2 = VdiRWert("700", MaschinenBreite, "730", 1, 7)
        S = VdiRWert("700", MaschinenBreite, "730", 1, 8)
        N = VdiIWert("700", MaschinenBreite, "730", 1, 9)

        ' WIN is fixed at 45, as in Vars_AK.
        Dim WIN As Double = 45

        lRueck.Add("DN", DN.ToString)
        lRueck.Add("L", L.ToString)
        lRueck.Add("L2", L2.ToString)
        lRueck.Add("DLK", DF2.ToString)
        lRueck.Add("DF", DLK2.ToString)
        lRueck.Add("S", S.ToString)
        lRueck.Add("N", N.ToString)
        lRueck.Add("WIN", WIN.ToString)

        lRueck.Add("VDIIND", VDIIND)

        Return lRueck
    End Function
    ''' <summary>
    ''' Returns a derived index for one record type given as text. Only "500" is handled; every
    ''' other value, listed or not, returns -1.
    ''' </summary>
    Private Function VDIINDEX_AKK(ByVal V110 As VDI100.VDI110, ByVal ordercode As Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim iIndex As Integer = -1
        ordercode.Part(Interchange.eOrderCodePart.Complete).Split("-"c)
        Select Case Satzart
            Case "160"
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "350.01"
            Case "360"
            Case "400"
            Case "450"
            Case "460"
            Case "500"
                ' Execution part "00H" gives 5, "TN0" gives 3, and any other execution part gives
                ' 1.
                Select Case True
                    Case ordercode.Part(Interchange.eOrderCodePart.Execution) = "00H"
                        iIndex = 5
                    Case ordercode.Part(Interchange.eOrderCodePart.Execution) = "TN0"
                        iIndex = 3
                    Case Else
                        iIndex = 1
                End Select
            Case "550"
            Case "560"
            Case "700"
            Case "720"
        End Select
        Return iIndex
    End Function
#End Region
End Class
