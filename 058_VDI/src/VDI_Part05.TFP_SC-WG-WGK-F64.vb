' Turns an order code into row indexes of the VDI110 tables and into string dictionaries of
' dimension, colour and index values for three product variants. Each Vars_ function calls its
' matching VDIINDEX_ function once per record type (Satzart), then reads table rows at the indexes
' it gets back. -1 means that no rule or no row matched. The 700 index has to be resolved first,
' because the 710.01, 720, 71011 and 71012 lookups search inside that 700 row. The TFP_SC and WGK
' paths read the class's V110 member, while the F64 path works on a V110 passed in by the caller.
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Extensions
Imports CYSADEX.ProductGroup.Interfaces
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports VDI100


Partial Public Class VDI_Part05
    Inherits VDI

#Region "VDIINDEX"
    ''' <summary>
    ''' Maps a record type code to an index for this order code. It reads option presentations
    ''' through the OrdercodeAdapter cast, which throws InvalidCastException for any other
    ''' IOrdercodeBase. Record types with no branch, and lookups that find no row, return -1.
    ''' </summary>
    Private Function VDIINDEX_TFP_SC(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim Ret As Integer = -1
        Dim part1 = ordercode.Part(eOrderCodePart.Part_1).Split("-")

        Select Case Satzart
            Case "160"
            Case "200"

                ' Only "FD" in option 1 of part 0 yields 1; "TDF" and every other value leave -1.
                Select Case DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(1).CurrentPresentation
                    Case "FD"
                        Ret = 1
                    Case "TDF"
                End Select

            Case "200.01"
                Ret = 1
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                Ret = 1
            Case "450"
                Ret = -1
            Case "460"
            Case "700"

                Dim image700 = String.Empty

                ' Option 0 of part 0 picks the image family and keeps a {0} slot for the size
                ' letter; an unmatched value leaves the image empty.
                Select Case DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation
                    Case "TC", "TC-S"
                        image700 = "F620-{0}"
                    Case "SC", "SC-S"
                        image700 = "F622-{0}"
                    Case "SCR", "SCR-S"
                        image700 = "F624-{0}"
                    Case Else
                End Select

                ' Option 0 of part 1 fills the slot with a letter, so "SC" with "500" gives
                ' "F622-B"; an unmatched size leaves the literal "{0}" in the string.
                Select Case DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                    Case "400"
                        image700 = String.Format(image700, "A")
                    Case "500"
                        image700 = String.Format(image700, "B")
                    Case "600"
                        image700 = String.Format(image700, "C")
                    Case "625"
                        image700 = String.Format(image700, "D")
                End Select

                Dim TMP_700 As VDI700 = Nothing
                ' The first row whose IMAGE matches wins, and the method returns that row's Index
                ' property, not its list position.
                If V110.V700.Any(Function(V) V.IMAGE = image700) Then
                    TMP_700 = V110.V700.First(Function(V) V.IMAGE = image700)
                End If

                If Not IsNothing(TMP_700) Then
                    Ret = TMP_700.Index
                End If

            Case "710.01"

                Dim image71001 = String.Empty
                ' The 710.01 lookup searches inside the 700 row, so it resolves that index first
                ' and returns -1 when the 700 index is -1.
                Dim I_700 = VDIINDEX_TFP_SC(ordercode, "700")
                ' Option 1 of part 1 is compared verbatim against IMAGE in that row's V71001 list.
                image71001 = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation

                Dim V71001 As VDI71001 = Nothing
                If I_700 <> -1 AndAlso V110.Item(I_700).V71001.Any(Function(V) V.IMAGE = image71001) Then
                    V71001 = V110.Item(I_700).V71001.First(Function(V) V.IMAGE = image71001)
                End If

                If Not IsNothing(V71001) Then
                    Ret = V71001.Index
                End If

            Case "720"
                Dim I_700 = VDIINDEX_TFP_SC(ordercode, "700")
                If I_700 <> -1 Then
                    ' Always takes the Index of element 1 of the 700 row's V720 list, whatever the
                    ' order code's other options are.
                    Ret = V110.Item(I_700).V720(1).Index
                End If
            Case "760"
                ' Record types 760 and 760.01 map to 0 unconditionally.
                Ret = 0
            Case "760.01"
                Ret = 0
        End Select

        Return Ret

    End Function
#End Region

#Region "Vars"

    ''' <summary>
    ''' Builds the WG dictionary: numeric indexes go through CopyIndexToString and CopyIndexToDic in
    ''' the same 15-slot order, then dimensions, colour and the index string are added.
    ''' Dictionary.Add throws ArgumentException if CopyIndexToDic already returned one of these
    ''' keys.
    ''' </summary>
    Private Function Vars_WG(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' Indexes that are never assigned keep the Integer default 0 and go out as zero slots.
        Dim get_00790024_I16, get_00790024_I20, get_00790024_I25, get_00790024_I26, get_00790024_I30, get_00790024_I35, get_00790024_I36, get_00790024_I40 As Integer
        Dim get_00790024_I46, get_00790024_I50, get_00790024_I55, get_00790024_I56 As Integer

        Dim ralColour = String.Empty

        Dim tmpORD = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter)

        ' A part 3 presentation like "P1-RAL9010" yields "RAL 9010"; text after a second dash is
        ' dropped, and any other part 3 leaves the colour empty.
        If tmpORD.NewOrdercode.GetPart(3).CurrentPresentation.StartsWith("P1-RAL") Then
            ralColour = tmpORD.NewOrdercode.GetPart(3).CurrentPresentation.Split("-")(1)
            If Not ralColour.Contains("RAL ") Then
                ralColour = ralColour.Replace("RAL", "RAL ")
            End If
        End If

        ' Select Case True takes the first true case, so an exact "WG" wins before the substring
        ' checks, and a presentation holding both "-A2" and "-AL" gets 2.
        Select Case True
            Case tmpORD.NewOrdercode.GetPart(0).CurrentPresentation = "WG"
                get_00790024_I40 = 1
            Case tmpORD.NewOrdercode.GetPart(0).CurrentPresentation.Contains("-A2")
                get_00790024_I40 = 2
            Case tmpORD.NewOrdercode.GetPart(0).CurrentPresentation.Contains("-AL")
                get_00790024_I40 = 3
            Case Else
                get_00790024_I40 = 0
        End Select

        Dim get_00790024_1_bpo = 1
        ' Both dimensions are parsed with CDbl under the current culture and throw
        ' InvalidCastException on non-numeric text.
        Dim get_00790024_1_bopt_0 = CDbl(tmpORD.NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)
        Dim get_00790024_1_bopt_1 = CDbl(tmpORD.NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)

        ' Areas above 4,000,000 give 2 when the first dimension is larger and 3 otherwise, equal
        ' sides included. For example, 2500 by 2000 is 5,000,000 and gives 2, while 2000 by 2000
        ' is exactly 4,000,000 and gives 1.
        Dim get_00790024_I70 = If(get_00790024_1_bopt_0 * get_00790024_1_bopt_1 > 4000000, If(get_00790024_1_bopt_0 > get_00790024_1_bopt_1, 2, 3), 1)

        Dim vdiIndex = CopyIndexToString(get_00790024_I16, get_00790024_I20, get_00790024_I25, get_00790024_I26, get_00790024_I30, get_00790024_I35, get_00790024_I36, get_00790024_I40, get_00790024_1_bpo, get_00790024_I46, get_00790024_I50, get_00790024_I55, get_00790024_I56, get_00790024_I70, 0)
        Dim dic_001 = CopyIndexToDic(get_00790024_I16, get_00790024_I20, get_00790024_I25, get_00790024_I26, get_00790024_I30, get_00790024_I35, get_00790024_I36, get_00790024_I40, get_00790024_1_bpo, get_00790024_I46, get_00790024_I50, get_00790024_I55, get_00790024_I56, get_00790024_I70, 0)

        Dim bxx0 = get_00790024_1_bopt_0
        Dim bxx1 = get_00790024_1_bopt_1
        Dim szn0 = bxx0
        Dim szn1 = bxx1

        ' For index 2 the first dimension loses 100 and is halved, so 2500 becomes (2500 - 100) /
        ' 2 = 1200 for B, while B1 keeps 2500.
        If get_00790024_I70 = 2 Or get_00790024_I70 = 4 Then
            szn0 = (bxx0 - 100) / 2
        End If

        ' For index 3 the same is done to the second dimension, so 2000 becomes 950 for H, while
        ' H1 keeps 2000.
        If get_00790024_I70 = 3 Or get_00790024_I70 = 4 Then
            szn1 = (bxx1 - 100) / 2
        End If

        ' FARBE1 carries the fixed value 1 set above.
        Dim Farbe1 = get_00790024_1_bpo

        dic_001.Add("B", szn0.ToString())
        dic_001.Add("H", szn1.ToString())
        dic_001.Add("B1", bxx0.ToString())
        dic_001.Add("H1", bxx1.ToString())

        dic_001.Add("FARBE1", Farbe1.ToString())
        dic_001.Add("VDIIND", vdiIndex)
        ' RALFarbe is empty unless part 3 carried a P1-RAL colour.
        dic_001.Add("RALFarbe", ralColour)

        Return dic_001

    End Function

    ''' <summary>
    ''' Builds the WGK dictionary from table rows. Width and height come from the V71011 and V71012
    ''' entries of the 700 row, at the indexes VDIINDEX_WGK finds for the order code's size text.
    ''' </summary>
    Private Function Vars_WGK(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim color = String.Empty

        ' VDIINDEX_WGK fixes the 700 index at 1, so rows are read from V110 item 1, and that 1
        ' also fills the fourteenth index slot.
        Dim i = VDIINDEX_WGK(ordercode, "700")

        Dim get_00790024_I71011 = VDIINDEX_WGK(ordercode, "71011")
        Dim get_00790024_I71012 = VDIINDEX_WGK(ordercode, "71012")

        ' The indexes found for the size text are used as list positions in V71011 and V71012, and
        ' Breite and Hoehe are parsed with CDbl.
        Dim bxx = CDbl(V110.Item(i).V71011(get_00790024_I71011).Breite)
        Dim szn = CDbl(V110.Item(i).V71012(get_00790024_I71012).Hoehe)

        ' VDIINDEX_WGK returns 2 for 450, so FARBE1 stays 2; it becomes 60 only when that index is
        ' 1.
        Dim get_00790024_1_bpo = VDIINDEX_WGK(ordercode, "450")
        Dim farbe1 = get_00790024_1_bpo

        If get_00790024_1_bpo = 1 Then
            farbe1 = 60
        End If

        ' Only the ninth slot (the 450 index) and the fourteenth slot (the 700 index) are
        ' non-zero, the same positions Vars_WG uses.
        Dim vdiIndex = CopyIndexToString(0, 0, 0, 0, 0, 0, 0, 0, get_00790024_1_bpo, 0, 0, 0, 0, i, 0)
        Dim dic_001 = CopyIndexToDic(0, 0, 0, 0, 0, 0, 0, 0, get_00790024_1_bpo, 0, 0, 0, 0, i, 0)

        dic_001.Add("B", bxx.ToString())
        dic_001.Add("H", szn.ToString())

        dic_001.Add("FARBE1", farbe1.ToString())
        dic_001.Add("VDIIND", vdiIndex)
        ' RALFarbe is always empty for this variant.
        dic_001.Add("RALFarbe", color)

        Return dic_001

    End Function

#End Region

#Region "VDIINDEX"
    ''' <summary>
    ''' Gives fixed indexes for 400, 450 and 700 and looks up the size text in lists for 71011 and
    ''' 71012; unlisted types return -1.
    ''' </summary>
    Private Function VDIINDEX_WGK(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim Ret = -1
        Dim part1 = ordercode.Part(eOrderCodePart.Part_1).Split("-")

        Select Case Satzart
            Case "160"
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                Ret = 1
            Case "450"
                Ret = 2
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                Ret = 1
            Case "71011"

                Dim breite = String.Empty
                Dim I_700 = 1

                ' Part 2 is split on a lowercase "x", so "600x800" gives the width text "600",
                ' which is matched exactly against IMAGE in V110 item 1.
                breite = ordercode.Part(eOrderCodePart.Part_2).Split("x")(0) 'breite

                Dim V71011 As VDI71011 = Nothing
                ' The search uses item 1, the same fixed 700 index that Vars_WGK reads from.
                If V110(I_700).V71011.Any(Function(V) V.IMAGE = breite) Then
                    V71011 = V110(I_700).V71011.First(Function(V) V.IMAGE = breite)
                End If

                If Not IsNothing(V71011) Then
                    Ret = V71011.Index
                End If

            Case "71012"

                Dim hoehe = String.Empty
                Dim I_700 = 1

                ' The second piece is the height; a part 2 without "x" makes Split return one
                ' element, and this indexing throws IndexOutOfRangeException.
                hoehe = ordercode.Part(eOrderCodePart.Part_2).Split("x")(1) 'hoehe

                Dim V71012 As VDI71012 = Nothing
                If V110(I_700).V71012.Any(Function(V) V.IMAGE = hoehe) Then
                    V71012 = V110(I_700).V71012.First(Function(V) V.IMAGE = hoehe)
                End If

                If Not IsNothing(V71012) Then
                    Ret = V71012.Index
                End If
        End Select

        Return Ret
    End Function
#End Region

#Region "F64x64"

    ''' <summary>
    ''' Builds the F64 dictionary from the V110 passed in, which shadows the class member of that
    ''' name. It reads a V71001 row and the V730 row at the same index, derives B, A, I, L1 and L2,
    ''' and reports the resolved record indexes.
    ''' </summary>
    Private Function Vars_F64(V110 As VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim array_122 As Double()
        ' Indexed by the 300 result: position 0 holds 0, and positions 1 to 6 hold the sizes the
        ' 710.01 lookup uses as images, so index 3 gives 158.
        array_122 = New Double(6) {}
        array_122(0) = 0
        array_122(1) = 123
        array_122(2) = 148
        array_122(3) = 158
        array_122(4) = 198
        array_122(5) = 248
        array_122(6) = 298

        Dim get_00790024_I16, get_00790024_I25, get_00790024_I26, get_00790024_I35, get_00790024_I36 As Integer
        Dim get_00790024_I46, get_00790024_I50, get_00790024_I55, get_00790024_I56 As Integer

        Dim i = VDIINDEX_F64(V110, ordercode, "700")

        Dim get_0079_I710 = VDIINDEX_F64(V110, ordercode, "710.01")

        ' V730 is read at the 710.01 index too, so both lists must line up position by position;
        ' sArray entries are parsed with CDbl.
        Dim get_0079_get_0079_1 = CDbl(V110(i).V71001(get_0079_I710).sArray(2))
        Dim get_0079_get_0079_2 = CDbl(V110(i).V71001(get_0079_I710).sArray(3))
        Dim get_0079_I7301 = CDbl(V110(i).V730(get_0079_I710).sArray(3))
        Dim get_0079_I7302 = CDbl(V110(i).V730(get_0079_I710).sArray(4))
        Dim get_0079_I7303 = CDbl(V110(i).V730(get_0079_I710).sArray(5))
        Dim get_0079_I7304 = CDbl(V110(i).V730(get_0079_I710).sArray(6))
        Dim get_0079_I7305 = CDbl(V110(i).V730(get_0079_I710).sArray(7))
        Dim get_0079_DN As Double = 0
        ' B is the first V730 value less 6, so 206 gives 200.
        Dim get_0079_B = get_0079_I7301 - 6
        Dim get_0079_A = CDbl(V110(i).V730(get_0079_I710).sArray(8))
        Dim get_0079_I As Double = 0
        Dim get_0079_L1 = CInt(V110(i).V730(get_0079_I710).sArray(9))

        Dim get_00790024_I30 = VDIINDEX_F64(V110, ordercode, "300")
        Dim get_00790024_I20 = VDIINDEX_F64(V110, ordercode, "200")

        ' An unmatched Part_16 gives index -1, and this array access throws
        ' IndexOutOfRangeException.
        Dim get_0079_D = array_122(get_00790024_I30)
        Dim get_0079_L2 As Integer = 0

        Select Case get_00790024_I20
            Case 5
                get_0079_L1 = 100
                get_0079_L2 = 100
                get_0079_A = 32
                get_0079_I = 16
            Case 6
                get_0079_L1 = 100
                get_0079_L2 = 100
                get_0079_A = 36
                get_0079_I = 18
            Case 7
                ' With B = 200, L1 = CInt(5) = 5 and L2 = CInt(195 / 13.86) = CInt(14.07) = 14;
                ' CInt rounds halves to even.
                get_0079_L1 = CInt(get_0079_B / 40)
                get_0079_L2 = CInt((get_0079_B - 5) / 13.86)
                get_0079_A = 0
                get_0079_I = 0
        End Select

        Dim get_00790024_I40 = VDIINDEX_F64(V110, ordercode, "400")
        Dim get_00790024_I45 = VDIINDEX_F64(V110, ordercode, "450")

        ' FARBE1 takes the 400 index and FARBE2 the 450 index; VDIINDEX_F64 returns 2 for both.
        Dim get_00790024_I45x = get_00790024_I40
        Dim get_00790024_I46x = get_00790024_I45

        ' Each slot is padded to three digits when positive and shows "???" otherwise, so I20 = 5
        ' and I30 = 3 give "???/005/???/???/003/???/???".
        Dim vdiIndex = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                              If(get_00790024_I16 > 0, get_00790024_I16.ToString("000"), "???"),
                              If(get_00790024_I20 > 0, get_00790024_I20.ToString("000"), "???"),
                              If(get_00790024_I25 > 0, get_00790024_I25.ToString("000"), "???"),
                              If(get_00790024_I26 > 0, get_00790024_I26.ToString("000"), "???"),
                              If(get_00790024_I30 > 0, get_00790024_I30.ToString("000"), "???"),
                              If(get_00790024_I35 > 0, get_00790024_I35.ToString("000"), "???"),
                              If(get_00790024_I36 > 0, get_00790024_I36.ToString("000"), "???"))

        ' Doubles are formatted with the current culture; I70 carries the 700 index.
        Return New Dictionary(Of String, String) From {
                    {"M", get_0079_I7301.ToString},
                    {"J", get_0079_get_0079_1.ToString},
                    {"L", get_0079_I7302.ToString},
                    {"U", get_0079_I7303.ToString},
                    {"S", get_0079_I7304.ToString},
                    {"G", get_0079_I7305.ToString},
                    {"G1", get_0079_get_0079_2.ToString},
                    {"D", get_0079_D.ToString},
                    {"DN", get_0079_DN.ToString},
                    {"B", get_0079_B.ToString},
                    {"A", get_0079_A.ToString},
                    {"I", get_0079_I.ToString},
                    {"L1", get_0079_L1.ToString},
                    {"L2", get_0079_L2.ToString},
                    {"FARBE1", get_00790024_I45x.ToString},
                    {"FARBE2", get_00790024_I46x.ToString},
                    {"I16", get_00790024_I16.ToString},
                    {"I20", get_00790024_I20.ToString},
                    {"I25", get_00790024_I25.ToString},
                    {"I26", get_00790024_I26.ToString},
                    {"I30", get_00790024_I30.ToString},
                    {"I35", get_00790024_I35.ToString},
                    {"I40", get_00790024_I40.ToString},
                    {"I45", get_00790024_I45.ToString},
                    {"I46", get_00790024_I46.ToString},
                    {"I50", get_00790024_I50.ToString},
                    {"I55", get_00790024_I55.ToString},
                    {"I56", get_00790024_I56.ToString},
                    {"I70", i.ToString},
                    {"VDIIND", vdiIndex}
                    }

    End Function

    ''' <summary>
    ''' Most record types become the position of an order code part in a fixed list, where
    ''' Array.IndexOf gives -1 for a value not in the list and 0 for an empty part.
    ''' </summary>
    Private Function VDIINDEX_F64(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim Ret = -1

        Select Case Satzart
            Case "160"

                ' Part 11 "0" gives 1, "D" gives 2, and anything else -1.
                Select Case ordercode.Part(eOrderCodePart.Part_11)
                    Case "0"
                        Ret = 1
                    Case "D"
                        Ret = 2
                    Case Else

                End Select

            Case "200"

                ' Part 17 "M" gives 5, "G" 6 and "L" 7, the codes Vars_F64 handles specially.
                Ret = Array.IndexOf(Of String)(New String() {"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.Part_17))

            Case "300"

                ' Part 16 "4" gives 3; this list order must match array_122 in Vars_F64 and the
                ' size list in the 710.01 branch.
                Ret = Array.IndexOf(Of String)(New String() {"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.Part_16))

            Case "400"

                Ret = 2

            Case "450"

                Ret = 2

            Case "700"

                Dim image700 = String.Empty
                ' The 700 image is "F640-" followed by part 20 verbatim.
                image700 = String.Format("F640-{0}", ordercode.Part(eOrderCodePart.Part_20))

                Dim V700 As VDI700 = Nothing
                If V110.V700.Any(Function(V) V.IMAGE = image700) Then
                    V700 = V110.V700.First(Function(V) V.IMAGE = image700)
                End If

                If Not IsNothing(V700) Then
                    Ret = V700.Index
                End If

            Case "710.01"

                Dim image71001 = String.Empty

                Dim I_700 = VDIINDEX_F64(V110, ordercode, "700")
                ' Choose is 1-based over the six sizes, so Part_16 "4" at position 3 selects
                ' "158"; position 0 or -1 makes Choose return Nothing.
                image71001 = CStr(Choose(Array.IndexOf(Of String)(New String() {"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.Part_16)), New String() {"123", "148", "158", "198", "248", "298"}))

                Dim V71001 As VDI71001 = Nothing
                If V110.Item(I_700).V71001.Any(Function(V) V.IMAGE = image71001) Then
                    V71001 = V110.Item(I_700).V71001.First(Function(V) V.IMAGE = image71001)
                End If

                If Not IsNothing(V71001) Then
                    Ret = V71001.Index
                End If

        End Select

        Return Ret
    End Function

#End Region

End Class
