' Turns an order code into catalog record indexes and a dictionary of catalog variables for the
' VSD35 and VSD50 variants. VDIINDEX_VSD35 maps one record type string (Satzart, such as "160",
' "700" or "720") to an index. It reads either the structured new order code through its parts and
' options, or the legacy order code through Query calls and splits of Part strings. The record
' types "710.02", "710.11", "710.12" and "720" first call it recursively for "700" and sometimes
' for "260", "160" or "300", then look up rows under V110 at the "700" index. Vars_VSD35 and
' Vars_VSD50 collect all indexes, read dimension fields from the V110 tables and turn derived
' heights and offsets into string values.
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part05
    Inherits VDI


    ''' <summary>
    ''' Returns the catalog index for one record type, or -1 when the type has no case here or
    ''' nothing matches; some new-order-code branches throw NotSupportedException instead of
    ''' returning -1.
    ''' </summary>
    Private Function VDIINDEX_VSD35(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer

        ' -1 is the result for unknown record types, for "250", "360", "460", "500", "550", "560",
        ' and for lookups that find nothing; Vars_VSD35 treats -1 from "700" as no result.
        Dim ReturnValue As Integer = -1
        Dim reloop As Boolean
        Dim oc As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        ' Only new order codes are cast to OrdercodeAdapter, so oc stays Nothing on the legacy
        ' path, and every legacy branch reads only ordercode; CType throws InvalidCastException if
        ' the object is not that adapter.
        If ordercode.IsNewOrderCode Then
            oc = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If

        Do

            ' reloop is set True at the start of each pass and no case sets it False, so the loop
            ' body runs exactly once.
            reloop = True

            Select Case Satzart

                Case "160"
                    If ordercode.IsNewOrderCode Then
                        ' True only when option 01 of part 04 has the signature key "B00".
                        Dim planschieber As Boolean = oc.GetPart("04").GetOption("01").CurrentSignature.SignaturKey = "B00"
                        ' spritzkopf is fixed False, so on the new path the combined case is never
                        ' taken and the result is 2 when planschieber is set, else 1.
                        Dim spritzkopf As Boolean = False

                        Select Case (planschieber And spritzkopf)
                            Case True
                                ReturnValue = 4
                            Case False
                                If (spritzkopf) Then
                                    ReturnValue = 3
                                ElseIf planschieber Then
                                    ReturnValue = 2
                                Else
                                    ReturnValue = 1
                                End If
                        End Select
                    Else
                        ' Legacy table: both Query checks true gives 4, only the ("AB", 19) check
                        ' gives 3, only the ("B00", 3) check gives 2, neither gives 1.
                        Select Case ordercode.Query("B00", 3) And ordercode.Query("AB", 19)
                            Case True
                                ReturnValue = 4
                            Case False
                                If (ordercode.Query("AB", 19)) Then
                                    ReturnValue = 3
                                ElseIf ordercode.Query("B00", 3) Then
                                    ReturnValue = 2
                                Else
                                    ReturnValue = 1
                                End If

                        End Select
                    End If

                Case "200"
                    If ordercode.IsNewOrderCode Then
                        ' Keys "1" to "4" map to the same number; any other key throws.
                        Select Case oc.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                            Case "1" : ReturnValue = 1
                            Case "2" : ReturnValue = 2
                            Case "3" : ReturnValue = 3
                            Case "4" : ReturnValue = 4
                            Case Else
                                Throw New NotSupportedException
                        End Select
                    Else
                        ' The first of "1" to "4" whose Query check is true wins; if none is true
                        ' the result stays -1 instead of throwing as on the new path.
                        Select Case ordercode.Query("1", 0)
                            Case True
                                ReturnValue = 1
                            Case False
                                If (ordercode.Query("2", 0)) Then
                                    ReturnValue = 2
                                ElseIf (ordercode.Query("3", 0)) Then
                                    ReturnValue = 3
                                ElseIf (ordercode.Query("4", 0)) Then
                                    ReturnValue = 4
                                End If
                        End Select
                    End If

                ' No value is set, so "250" always returns -1.
                Case "250"
                    reloop = True

                Case "260"
                    If ordercode.IsNewOrderCode Then
                        Dim winkel As Integer
                        ' A key that is not an integer counts as angle 0 and so gives index 1.
                        If (Not Integer.TryParse(oc.GetPart("02").GetOption("03").CurrentSignature.SignaturKey, winkel)) Then winkel = 0
                        ' Angles 0, 30, 55, 80, 104, 105 and 129 map to indexes 1 to 7; Vars_VSD35
                        ' maps the index back to the angle through its ansatze array.
                        Select Case winkel
                            Case 0 : ReturnValue = 1
                            Case 30 : ReturnValue = 2
                            Case 55 : ReturnValue = 3
                            Case 80 : ReturnValue = 4
                            Case 104 : ReturnValue = 5
                            Case 105 : ReturnValue = 6
                            Case 129 : ReturnValue = 7
                            Case Else
                                Throw New NotSupportedException
                        End Select
                    Else
                        ' Takes the third "x"-separated field of Part(1), converted implicitly to
                        ' Integer; for example "1200x500x55" gives 55 and index 3, while an angle
                        ' not listed below leaves -1.
                        Dim winkel As Integer = ordercode.Part(1).Split("x")(2)
                        Select Case winkel
                            Case 0 : ReturnValue = 1
                            Case 30 : ReturnValue = 2
                            Case 55 : ReturnValue = 3
                            Case 80 : ReturnValue = 4
                            Case 104 : ReturnValue = 5
                            Case 105 : ReturnValue = 6
                            Case 129 : ReturnValue = 7
                        End Select
                    End If

                Case "300"
                    If ordercode.IsNewOrderCode Then
                        Select Case oc.GetPart("01").GetOption("02").CurrentSignature.SignaturKey
                            Case "AS" : ReturnValue = 1
                            Case "DS" : ReturnValue = 2
                            Case "AK" : ReturnValue = 3
                            Case "DK" : ReturnValue = 4
                            Case "AA" : ReturnValue = 5
                            Case Else
                                Throw New NotSupportedException
                        End Select
                    Else
                        ' Uses the third "-"-separated segment of Part(0); an unlisted code leaves
                        ' -1 here, where the new path throws.
                        Select Case ordercode.Part(0).Split("-")(2)
                            Case "AS" : ReturnValue = 1
                            Case "DS" : ReturnValue = 2
                            Case "AK" : ReturnValue = 3
                            Case "DK" : ReturnValue = 4
                            Case "AA" : ReturnValue = 5
                        End Select
                    End If

                Case "350"
                    If ordercode.IsNewOrderCode Then
                        ' Despite its name, this is the first dimension from option 01 of part 02,
                        ' the same value that "700" and "710.11" read.
                        Dim winkel As Integer = oc.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
                        Dim masse As Boolean = oc.GetPart("01").GetOption("03").CurrentSignature.SignaturKey = "M"
                        Select Case winkel
                            ' The limit 1500 belongs to the lower band, and a signature key "M" on
                            ' option 03 of part 01 adds 1 in either band.
                            Case Is <= 1500
                                If masse Then
                                    ReturnValue = 2
                                Else
                                    ReturnValue = 1
                                End If
                            Case Is > 1500
                                If masse Then
                                    ReturnValue = 4
                                Else
                                    ReturnValue = 3
                                End If
                        End Select
                    Else
                        Dim SB As String = String.Empty
                        Dim SD As String() = ordercode.Part(1).Split("x")
                        ' A non-empty Part(19) replaces the first dimension with the second
                        ' "x"-field of its second "/" segment; the second dimension always comes
                        ' from Part(1).
                        If ordercode.Part(19).Length > 0 Then
                            Dim tSD As String() = ordercode.Part(19).ToString.Split("/")
                            SB = String.Format("{0} x {1}", tSD(1).Split("x")(1), SD(1))
                        Else
                            SB = String.Format("{0} x {1}", SD(0), SD(1))
                        End If
                        ' The first number of SB decides the band; for example, Part(1)
                        ' "1600x500x30" with an empty Part(19) gives "1600 x 500" and so 1600,
                        ' which is index 4 if Part(0) contains "-M", else 3.
                        Dim iSB As Integer = SB.Split("x")(0)
                        Select Case iSB
                            Case Is <= 1500
                                If ordercode.Part(0).Contains("-M") Then
                                    ReturnValue = 2
                                Else
                                    ReturnValue = 1
                                End If
                            Case Is > 1500
                                If ordercode.Part(0).Contains("-M") Then
                                    ReturnValue = 4
                                Else
                                    ReturnValue = 3
                                End If
                        End Select
                    End If

                ' "350.01" always returns 1, and "400" and "450" below always return 10, whatever
                ' the order code says.
                Case "350.01"
                    reloop = True
                    ReturnValue = 1

                Case "360"
                    reloop = True

                Case "400", "450"
                    reloop = True
                    ReturnValue = 10

                Case "460"
                    reloop = True

                Case "500"
                    reloop = True

                Case "550", "560"
                    reloop = True

                Case "700"
                    ' V700X.SB is built in the same "{0} x {1}" form on both paths, so MY700
                    ' compares one format whatever kind of order code is given.
                    Dim V700X As New V700()
                    V700X.SB = String.Empty
                    If ordercode.IsNewOrderCode Then
                        Dim SD As Integer = oc.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
                        Dim SE As Integer
                        ' A non-integer second dimension key becomes 0, giving for example "1200 x
                        ' 0".
                        If (Not Integer.TryParse(oc.GetPart("02").GetOption("02").CurrentSignature.SignaturKey, SE)) Then SE = 0
                        V700X.SB = String.Format("{0} x {1}", SD, SE)
                    Else
                        Dim SD As String() = ordercode.Part(1).Split("x")
                        If ordercode.Part(19).Length > 0 Then
                            Dim tSD As String() = ordercode.Part(19).ToString.Split("/")
                            V700X.SB = String.Format("{0} x {1}", tSD(1).Split("x")(1), SD(1))
                        Else
                            V700X.SB = String.Format("{0} x {1}", SD(0), SD(1))
                        End If
                    End If
                    ' Takes the first V700 entry that V700X.MY700 accepts; when none does, Exit
                    ' Select leaves -1.
                    Dim _v700 As VDI100.VDI700 = V110.V700.FirstOrDefault(AddressOf V700X.MY700)
                    If VBLang.IsNothing(_v700) Then Exit Select
                    ReturnValue = _v700.Index

                Case "710.02"
                    Dim V71002X As New V71002()

                    If ordercode.IsNewOrderCode Then
                        Dim winkel As Integer
                        If (Not Integer.TryParse(oc.GetPart("02").GetOption("03").CurrentSignature.SignaturKey, winkel)) Then winkel = 0
                        V71002X.W = winkel.ToString()
                    Else
                        V71002X.W = ordercode.Part(1).Split("x")(2)
                    End If

                    ' The angle index is only a fallback row number when no V71002 entry matches
                    ' W; an unmatched legacy angle gives -1 and so no fallback.
                    Dim gewinkel As Integer = VDIINDEX_VSD35(ordercode, "260")
                    ' Each dependent record type calls the "700" lookup again, so V110 must
                    ' already be loaded before any of them runs.
                    Dim V700XIND As Integer = VDIINDEX_VSD35(ordercode, "700")
                    If VBLang.IsNothing(V110(V700XIND)) Then Exit Select
                    Dim _v71002 As VDI100.VDI71002 = V110(V700XIND).V71002.FirstOrDefault(AddressOf V71002X.MY71002)

                    If Not VBLang.IsNothing(_v71002) Then
                        ReturnValue = _v71002.Index
                    ElseIf gewinkel > 0 Then
                        ' The fallback uses the "260" index (1 to 7) directly as the position in
                        ' V71002.
                        ReturnValue = V110(V700XIND).V71002(gewinkel).Index
                    End If

                Case "710.11"

                    Dim V700XIND As Integer = VDIINDEX_VSD35(ordercode, "700")
                    If VBLang.IsNothing(V110(V700XIND)) Then Exit Select
                    Dim V71011X As New V71011()

                    If ordercode.IsNewOrderCode Then
                        Dim lange As Integer = oc.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
                        ' The length is the same part 02 option 01 value used by "350" and "700".
                        V71011X.L = lange.ToString()
                    Else
                        V71011X.L = ordercode.Part(1).Split("x")(0)
                    End If

                    Dim _v71011 As VDI100.VDI71011 = V110(V700XIND).V71011.FirstOrDefault(AddressOf V71011X.MY71011)

                    If Not VBLang.IsNothing(_v71011) Then
                        ReturnValue = _v71011.Index
                    End If

                Case "710.12"

                    Dim V700XIND As Integer = VDIINDEX_VSD35(ordercode, "700")
                    If VBLang.IsNothing(V110(V700XIND)) Then Exit Select
                    Dim V71012X As New V71012()
                    ' X defaults to "0", and new order codes keep it, because only a legacy code
                    ' with a non-blank Part(19) supplies a value.
                    V71012X.X = "0"

                    If Not ordercode.IsNewOrderCode Then
                        If Not String.IsNullOrWhiteSpace(ordercode.Part(19)) Then
                            ' Reads the third "x"-field of the second "/" segment of Part(19).
                            V71012X.X = ordercode.Part(19).Split("/")(1).Split("x")(2)
                        End If
                    End If

                    Dim _v71012 As VDI100.VDI71012 = V110(V700XIND).V71012.FirstOrDefault(AddressOf V71012X.MY71012)

                    If Not VBLang.IsNothing(_v71012) Then ReturnValue = _v71012.Index

                Case "720"
                    Dim V720X As New V720()
                    ' A and K take the "160" and "300" indexes, so a V720 row is chosen by type
                    ' and design within the "700" row.
                    V720X.A = VDIINDEX_VSD35(ordercode, "160")
                    Dim V700XIND As Integer = VDIINDEX_VSD35(ordercode, "700")
                    V720X.K = VDIINDEX_VSD35(ordercode, "300")
                    If VBLang.IsNothing(V110(V700XIND)) Then Exit Select
                    Dim _v720 As VDI100.VDI720 = V110(V700XIND).V720.FirstOrDefault(AddressOf V720X.MY720)

                    If Not VBLang.IsNothing(_v720) Then
                        ReturnValue = _v720.Index
                    End If

            End Select

        Loop Until reloop

        Return ReturnValue

    End Function

#Region " Restliche Unterprogramme  "

    ''' <summary>
    ''' Gathers every record index, starts the variable dictionary from them, and when a valid "700"
    ''' row exists adds derived dimensions; returns Nothing when "700" gives -1.
    ''' </summary>
    Private Function Vars_VSD35(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        '******************************************************************************
        'Variable:   Vars                                 Datum: 100712
        'Zweck:      Katalogvariablen übertragen          Erst.: 070712
        '******************************************************************************

        Dim VDIIND As Integer = VDIINDEX_VSD35(ordercode, "160")
        Dim ANDR As Integer = VDIINDEX_VSD35(ordercode, "200")
        Dim ABB As Integer = VDIINDEX_VSD35(ordercode, "250")
        Dim GW As Integer = VDIINDEX_VSD35(ordercode, "260")
        Dim BA As Integer = VDIINDEX_VSD35(ordercode, "300")
        Dim MA As Integer = VDIINDEX_VSD35(ordercode, "350")
        Dim MA1 As Integer = VDIINDEX_VSD35(ordercode, "350.01")
        Dim HSA As Integer = VDIINDEX_VSD35(ordercode, "360")
        Dim STG As Integer = VDIINDEX_VSD35(ordercode, "400")
        Dim STF As Integer = VDIINDEX_VSD35(ordercode, "450")
        Dim HV As Integer = VDIINDEX_VSD35(ordercode, "460")
        Dim VSD As Integer = VDIINDEX_VSD35(ordercode, "700")
        Dim S02 As Integer = VDIINDEX_VSD35(ordercode, "710.02")
        Dim S1011 As Integer = VDIINDEX_VSD35(ordercode, "710.11")
        Dim S1012 As Integer = VDIINDEX_VSD35(ordercode, "710.12")
        Dim SOL As Integer = VDIINDEX_VSD35(ordercode, "720")
        ' Both helpers get the indexes in the same order, with zeros in the 11th to 13th and 15th
        ' positions; ROSCODE is stored later under "VDIIND".
        Dim ROSCODE As String = CopyIndexToString(VDIIND, ANDR, ABB, GW, BA, MA, HSA, STG, STF, HV, 0, 0, 0, VSD, 0)
        Dim DVars As Dictionary(Of String, String) = CopyIndexToDic(VDIIND, ANDR, ABB, GW, BA, MA, HSA, STG, STF, HV, 0, 0, 0, VSD, 0)
        ' Stops here when no V700 entry matched.
        If VSD = -1 Then Return Nothing
        ' When V110 has no row at VSD, the dictionary keeps only the entries from CopyIndexToDic.
        If Not VBLang.IsNothing(V110(VSD)) AndAlso VSD > 0 Then
            Dim FARBE As Integer
            Dim FARBE1 As Integer
            Dim FARBE2 As Integer
            ' Position n holds the angle whose "260" index is n, so ansatze(3) returns 55;
            ' position 0 only fills the slot.
            Dim ansatze() As Integer = {0, 0, 30, 55, 80, 104, 105, 129}
            Dim GBND As Integer = 0L
            ' IAB is 1 for "160" indexes 3 and 4, which are the cases where the ("AB", 19) check
            ' was true on a legacy code.
            If VDIIND >= 3 Then GBND = 1
            ' Clamping turns -1 or 0 from "260" into index 1, angle 0, so the array read cannot
            ' use a negative position.
            If GW < 1 Then GW = 1
            Dim ansatz As Double = ansatze(GW)
            ' Design index 1 or 2 gives 76 and 3 to 5 give 51; BA is clamped the same way as GW.
            Dim Schenkel As Integer() = {0, 76, 76, 51, 51, 51}
            If BA < 1 Then BA = 1
            Dim gschner As Double = ansatz + Schenkel(BA)
            Dim XH As Double = CInt(V110(VSD).sArray(4))
            ' The V730 row number combines design and direction, for example BA 3 and ANDR 2 give
            ' row 32.
            Dim IDX730 As Integer = (BA * 10) + ANDR
            Dim KH As Double = V110(VSD).V730(IDX730).sArray(3)
            Dim HH As Double = V110(VSD).V730(IDX730).sArray(4)
            Dim P As Double = V110(VSD).V730(IDX730).sArray(5)
            Dim D As Double = V110(VSD).V730(IDX730).sArray(6)
            Dim G As Double = V110(VSD).V730(IDX730).sArray(7)
            Dim L As Double = V110(VSD).V71011(S1011).sArray(2)
            Dim x As Double = 0L
            ' X stays 0 unless "710.12" matched a row.
            If S1012 > 0 Then
                x = V110(VSD).V71012(S1012).sArray(2)
            End If
            ' With angle 55, leg 51, stored height 200 and D 49: H is 255, HF is 106, HK is 149
            ' and T is (149 - 49) / 2 = 50.
            HH += ansatz
            Dim HK As Double = HH - gschner
            Dim T As Double = (HK - D) / 2.0
            ' FARBE is the "450" index, which is always 10; FARBE1 and FARBE2 are never assigned
            ' and are written as 0.
            FARBE = STF
            ' Dictionary.Add throws ArgumentException if CopyIndexToDic already added any of these
            ' keys.
            DVars.Add("K", KH.ToString)
            DVars.Add("H", HH.ToString)
            DVars.Add("HF", gschner.ToString)
            DVars.Add("HK", HK.ToString)
            DVars.Add("P", P.ToString)
            DVars.Add("G", G.ToString)
            DVars.Add("T", T.ToString)
            DVars.Add("L", L.ToString)
            DVars.Add("X", x.ToString)
            DVars.Add("A", XH.ToString)
            DVars.Add("D", D.ToString)
            DVars.Add("IAB", GBND.ToString)
            DVars.Add("FARBE", FARBE.ToString)
            DVars.Add("FARBE1", FARBE1.ToString)
            DVars.Add("FARBE2", FARBE2.ToString)
            DVars.Add("VDIIND", ROSCODE)
        End If
        Return DVars
    End Function

    ''' <summary>
    ''' Builds the same variables as Vars_VSD35 using VDIINDEX_VSD50, but always reads V110(VSD)
    ''' without the -1 or Nothing checks.
    ''' </summary>
    Private Function Vars_VSD50(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        '******************************************************************************
        'Variable:   Vars                                 Datum: 101006
        'Zweck:      Katalogvariablen übertragen
        '******************************************************************************

        Dim VDIIND As Integer = VDIINDEX_VSD50(ordercode, "160")
        Dim ANDR As Integer = VDIINDEX_VSD50(ordercode, "200")
        Dim ABB As Integer = VDIINDEX_VSD50(ordercode, "250")
        Dim GW As Integer = VDIINDEX_VSD50(ordercode, "260")
        Dim BA As Integer = VDIINDEX_VSD50(ordercode, "300")
        Dim MA As Integer = VDIINDEX_VSD50(ordercode, "350")
        Dim MA1 As Integer = VDIINDEX_VSD50(ordercode, "350.01")
        Dim HSA As Integer = VDIINDEX_VSD50(ordercode, "360")
        Dim STG As Integer = VDIINDEX_VSD50(ordercode, "400")
        Dim STF As Integer = VDIINDEX_VSD50(ordercode, "450")
        Dim HV As Integer = VDIINDEX_VSD50(ordercode, "460")
        Dim VSD As Integer = VDIINDEX_VSD50(ordercode, "700")
        Dim S02 As Integer = VDIINDEX_VSD50(ordercode, "710.02")
        Dim S1011 As Integer = VDIINDEX_VSD50(ordercode, "710.11")
        Dim S1012 As Integer = VDIINDEX_VSD50(ordercode, "710.12")
        Dim SOL As Integer = VDIINDEX_VSD50(ordercode, "720")
        Dim ROSCODE As String = CopyIndexToString(VDIIND, ANDR, ABB, GW, BA, MA, HSA, STG, STF, HV, 0, 0, 0, VSD, 0)
        Dim DVars As Dictionary(Of String, String) = CopyIndexToDic(VDIIND, ANDR, ABB, GW, BA, MA, HSA, STG, STF, HV, 0, 0, 0, VSD, 0)

        ' Angles here go up in steps of 25, so GW index 2 to 6 gives 25 to 125; the array has no
        ' position 7.
        Dim ansatze() As Integer = {0, 0, 25, 50, 75, 100, 125}

        Dim FARBE As Integer
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer
        Dim GBND As Integer = 0L

        If VDIIND >= 3 Then GBND = 1

        If GW < 1 Then GW = 1
        Dim ansatz As Double = ansatze(GW)
        ' Legs are 80 for design index 1 and 2 and 55 for 3 to 5.
        Dim Schenkel As Integer() = {0, 80, 80, 55, 55, 55}

        If BA < 1 Then BA = 1

        Dim gschner As Double = ansatz + Schenkel(BA)
        Dim XH As Double = CInt(V110(VSD).sArray(4))

        Dim IDX730 As Integer = (BA * 10) + ANDR
        Dim KH As Double = V110(VSD).V730(IDX730).sArray(3)
        ' CInt rounds this height, and also A, G, L and X, to whole numbers before they become
        ' Doubles, while K, P and D keep their fractions.
        Dim HH As Double = CInt(V110(VSD).V730(IDX730).sArray(4))
        Dim P As Double = V110(VSD).V730(IDX730).sArray(5)
        Dim D As Double = V110(VSD).V730(IDX730).sArray(6)
        Dim G As Double = CInt(V110(VSD).V730(IDX730).sArray(7))

        Dim L As Double = CInt(V110(VSD).V71011(S1011).sArray(2))
        Dim x As Double = 0L

        If S1012 > 0 Then x = CInt(V110(VSD).V71012(S1012).sArray(2))

        ' For example, GW 4 and BA 1 give an angle of 50 and HF of 130, so a stored height of 300
        ' becomes H 350 and HK 220.
        HH += ansatz

        Dim HK As Double = HH - gschner
        Dim T As Double = (HK - D) / 2.0

        FARBE = STF
        DVars.Add("K", KH.ToString)
        DVars.Add("H", HH.ToString)
        DVars.Add("HF", gschner.ToString)
        DVars.Add("HK", HK.ToString)
        DVars.Add("P", P.ToString)
        DVars.Add("G", G.ToString)
        DVars.Add("T", T.ToString)
        DVars.Add("L", L.ToString)
        DVars.Add("X", x.ToString)
        DVars.Add("A", XH.ToString)
        DVars.Add("D", D.ToString)
        DVars.Add("IAB", GBND.ToString)
        DVars.Add("FARBE", FARBE.ToString)
        DVars.Add("FARBE1", FARBE1.ToString)
        DVars.Add("FARBE2", FARBE2.ToString)
        DVars.Add("VDIIND", ROSCODE)
        ' Unlike Vars_VSD35, this method always adds the derived keys and never returns Nothing.
        Return DVars
    End Function

#End Region

End Class
