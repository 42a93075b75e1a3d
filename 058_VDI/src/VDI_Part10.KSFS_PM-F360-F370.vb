' Builds, for the KSFS PM, F360 and F370 product families, a dictionary of named text variables
' for a VDI data file that matches an order code. Each Vars_ function first asks its VDIINDEX_
' helper for the record index of Satzart "700". It reads length, height and depth from that record
' of V110. It then asks for the Satzart "500" index and derives the sleeve count, sleeve height
' and the sign pair S1/S2 from it. The helpers turn order-code parts into a record index, or -1
' when nothing matches, and for "700" they search V110.V700 with predicate methods of a
' family-specific order-code object.
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions

Imports VDI100
Imports DRATEREX_SPF_ORDERCODE

Partial Public Class VDI_Part10
    Inherits VDI

#Region "SPF"

#Region "KSFS PM"

    ''' <summary>
    ''' Ermittelt alle Variablen für einer VDI-Datei passend zum Bestellcode (KSFS PM)
    ''' </summary>
    ''' <param name="V110">VDI-Datenteil V110</param>
    ''' <param name="ordercode"></param>
    ''' <returns>Dictionary mit allen Variablenwerten</returns>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1308:NormalizeStringsToUppercase")>
    Private Function Vars_KSFS_PM(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' Integer locals start at 0 and none is assigned in this method, so each Ixx entry below
        ' is written as "0" and each VDIIND field as "???".
        Dim I16 As Integer
        Dim I20 As Integer
        Dim I25 As Integer
        Dim I26 As Integer
        Dim I30 As Integer
        Dim I35 As Integer
        Dim I36 As Integer
        Dim I40 As Integer
        Dim I45 As Integer
        Dim I46 As Integer
        Dim I55 As Integer
        Dim I56 As Integer

        ' Precondition: the "700" lookup finds a record, because its index goes straight into the
        ' V110 indexer, and the helper returns -1 when no V700 record matches.
        Dim IDX_700 As Integer = VDIINDEX_KSFS_PM(V110, ordercode, "700")
        ' BG is a fixed 710 whatever the order code says, while HG, TG and L come from the record.
        Dim BG As Double = 710 'mm für S.3
        ' The record's sArray needs at least five entries, since indices 2, 3 and 4 are read. CDbl
        ' converts with the current culture and throws InvalidCastException on text that is not
        ' numeric.
        Dim HG As Double = CDbl(V110(IDX_700).sArray(3))
        Dim TG As Double = CDbl(V110(IDX_700).sArray(4))
        Dim ANZ As Double
        Dim L As Double = CDbl(V110(IDX_700).sArray(2))

        Dim BS As Double
        Dim HS As Double

        ' Exact Double comparison: only a depth field that converts to exactly 862 selects the 785
        ' sleeve width, and any other value, including 861.9, gives 625.
        If TG = 862 Then
            BS = 785 'mm für Stulpen
        Else
            BS = 625 'mm für Stulpen
        End If

        ' These one-sleeve defaults hold for indices 1 to 5 and also for 0 or -1, since the ranges
        ' below start at 6.
        ANZ = 1
        HS = 200 'mm für Stulpen
        ' For KSFS PM the helper always returns 1 for "500", so ANZ 1 and HS 200 stay, and S1 and
        ' S2 stay 0 because 1 is in none of the lists below.
        Dim IDX_500 As Integer = VDIINDEX_KSFS_PM(V110, ordercode, "500")

        ' Blocks of four consecutive indices map to a sleeve count: 6-9 gives 2, 10-13 gives 3,
        ' 14-17 gives 4, 18-21 gives 5 and 22 upward gives 6, each with its own HS. The ranges do
        ' not overlap, so at most one block applies.
        If IDX_500 >= 6 And IDX_500 <= 9 Then
            ANZ = 2
            HS = CDbl(315) 'mm für Stulpen
        End If
        If IDX_500 >= 10 And IDX_500 <= 13 Then
            ANZ = 3
            HS = CDbl(400) 'mm für Stulpen
        End If
        If IDX_500 >= 14 And IDX_500 <= 17 Then
            ANZ = 4
            HS = CDbl(500) 'mm für Stulpen
        End If
        If IDX_500 >= 18 And IDX_500 <= 21 Then
            ANZ = 5
            HS = CDbl(630) 'mm für Stulpen
        End If
        ' Open-ended range: an index above 25 also yields 6 sleeves and HS 710.
        If IDX_500 >= 22 Then
            ANZ = 6
            HS = CDbl(710) 'mm für Stulpen
        End If


        ' S1 and S2 encode the position within a block of four, i.e. (index - 2) mod 4: 0 gives
        ' -1/1, 1 gives 1/-1, 2 gives 1/1, 3 gives -1/-1. Indices outside 2 to 25 match no list
        ' and leave both at 0.
        Dim S1 As Integer
        Dim S2 As Integer

        If IDX_500 = 2 _
            OrElse IDX_500 = 6 _
            OrElse IDX_500 = 10 _
            OrElse IDX_500 = 14 _
            OrElse IDX_500 = 18 _
            OrElse IDX_500 = 22 _
            Then
            S1 = -1
            S2 = 1
        End If

        If IDX_500 = 3 _
            OrElse IDX_500 = 7 _
            OrElse IDX_500 = 11 _
            OrElse IDX_500 = 15 _
            OrElse IDX_500 = 19 _
            OrElse IDX_500 = 23 _
            Then
            S1 = 1
            S2 = -1
        End If

        If IDX_500 = 4 _
            OrElse IDX_500 = 8 _
            OrElse IDX_500 = 12 _
            OrElse IDX_500 = 16 _
            OrElse IDX_500 = 20 _
            OrElse IDX_500 = 24 _
            Then
            S1 = 1
            S2 = 1
        End If

        If IDX_500 = 5 _
            OrElse IDX_500 = 9 _
            OrElse IDX_500 = 13 _
            OrElse IDX_500 = 17 _
            OrElse IDX_500 = 21 _
            OrElse IDX_500 = 25 _
            Then
            S1 = -1
            S2 = -1
        End If

        ' Each slot prints as a zero-padded three-digit number when positive and as "???"
        ' otherwise, e.g. I16 = 7 with the rest 0 gives "007/???/???/???/???/???/???". I36 appears
        ' only here, not as its own key.
        Dim sVdiInd$ = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
        If(I16 > 0, I16.ToString("000"), "???"),
        If(I20 > 0, I20.ToString("000"), "???"),
        If(I25 > 0, I25.ToString("000"), "???"),
        If(I26 > 0, I26.ToString("000"), "???"),
        If(I30 > 0, I30.ToString("000"), "???"),
        If(I35 > 0, I35.ToString("000"), "???"),
        If(I36 > 0, I36.ToString("000"), "???"))

        ' Dictionary.Add throws on a duplicate key, so the keys below must stay distinct.
        ' Double.ToString uses the current culture, so a fractional value would carry that
        ' culture's decimal separator.
        Dim dic As New Dictionary(Of String, String)

        dic.Add("BG", BG.ToString)
        dic.Add("HG", HG.ToString) 'mm für Stulpen
        dic.Add("TG", TG.ToString) 'mm für Stulpen
        dic.Add("ANZ", ANZ.ToString)
        dic.Add("L", L.ToString) 'mm für Stulpen
        dic.Add("BS", BS.ToString) 'mm für Stulpen
        dic.Add("HS", HS.ToString) 'mm für Stulpen
        dic.Add("S1", S1.ToString)
        dic.Add("S2", S2.ToString)

        dic.Add("I16", I16.ToString)
        dic.Add("I20", I20.ToString)
        dic.Add("I25", I25.ToString)
        dic.Add("I26", I26.ToString)
        dic.Add("I30", I30.ToString)
        dic.Add("I35", I35.ToString)
        dic.Add("I40", I40.ToString)
        dic.Add("I45", I45.ToString)
        dic.Add("I46", I46.ToString)

        ' I50 and I70 carry the record indices returned by the two lookups rather than a local Ixx
        ' slot.
        dic.Add("I50", IDX_500.ToString)
        dic.Add("I55", I55.ToString)
        dic.Add("I56", I56.ToString)


        dic.Add("I70", IDX_700.ToString)
        dic.Add("VDIIND", sVdiInd)

        Return dic

    End Function
    ''' <summary>
    ''' Maps a Satzart code and the order code to a record index in V110, or -1 when the code is
    ''' unknown or has no rule. The Do loop runs once: bExit is set True first and each handled case
    ''' leaves by Exit Do, so an unmatched Satzart falls out at Loop Until. Codes 200 to 460 return
    ''' -1 without reading the order code.
    ''' </summary>
    Private Function VDIINDEX_KSFS_PM(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

#Region "Daten"

        Dim idx As Integer = -1

        Dim parts() As String = ordercode.Part(eOrderCodePart.MODELNO).Split(New Char() {"-"c})

#End Region

        Dim bExit As Boolean
        Do
            bExit = True

#Region "Satzart"

            Select Case Satzart
                Case "160"

                    ' FLEXMODE "0" gives record 1 and "1" gives record 2; any other value keeps
                    ' -1.
                    Select Case ordercode.Part(eOrderCodePart.FLEXMODE) 'frontside
                        Case "0"
                            idx = 1
                        Case "1"
                            idx = 2
                    End Select
                    Exit Do

                Case "200"
                    Exit Do

                Case "250"
                    Exit Do
                Case "260"
                    Exit Do

                Case "300"
                    Exit Do

                Case "350"
                    Exit Do

                Case "360"
                    Exit Do

                Case "400"
                    Exit Do

                Case "450"
                    Exit Do

                Case "460"
                    Exit Do

                ' Constant for this family: a single "500" record, independent of the order code.
                Case "500"
                    idx = 1 ' Da nur 'JA'
                    Exit Do

                Case "700"

                    Dim _KSFS_PM As New KSFS_PM_Ordercode(Nothing)
                    ' DIMENSIONS is split on a lowercase "x" and fields 0, 1 and 2 are taken, so a
                    ' value such as "AxBxC" yields series A, height B and width C. An uppercase X
                    ' does not split, and fewer than two separators throw
                    ' IndexOutOfRangeException.
                    _KSFS_PM.ProductSeriesCode =
                        ordercode.Part(eOrderCodePart.DIMENSIONS).Split(New Char() {"x"c})(0)
                    _KSFS_PM.MeasuredHeight =
                        ordercode.Part(eOrderCodePart.DIMENSIONS).Split(New Char() {"x"c})(1)
                    _KSFS_PM.MeasuredWidth =
                        ordercode.Part(eOrderCodePart.DIMENSIONS).Split(New Char() {"x"c})(2)

                    Dim TS As VDI700 = Nothing
                    ' Any tests the first predicate, but FirstOrDefault selects with the second.
                    ' TS stays Nothing if no record passes the second test.
                    If V110.V700.Any(AddressOf _KSFS_PM.ClearFrame_1D) Then
                        TS = V110.V700.FirstOrDefault(AddressOf _KSFS_PM.ClearFrame_2D)
                    End If

                    ' On a match the record's own Index is returned, not its position within V700.
                    If Not TS.IsNothing() Then
                        idx = TS.Index
                    End If

                    Exit Do

            End Select

#End Region

        Loop Until bExit
        Return idx
    End Function

#End Region

#Region "F360"
    ''' <summary>
    ''' Ermittelt alle Variablen für einer VDI-Datei passend zum Bestellcode (F360)
    ''' </summary>
    ''' <param name="V110">VDI-Datenteil V110</param>
    ''' <param name="ordercode"></param>
    ''' <returns>Dictionary mit allen Variablenwerten</returns>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1308:NormalizeStringsToUppercase")>
    Private Function Vars_F360(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' As in the KSFS PM variant, these slots keep their default 0 here.
        Dim I16 As Integer
        Dim I20 As Integer
        Dim I25 As Integer
        Dim I26 As Integer
        Dim I30 As Integer
        Dim I35 As Integer
        Dim I36 As Integer
        Dim I40 As Integer
        Dim I45 As Integer
        Dim I46 As Integer
        Dim I55 As Integer
        Dim I56 As Integer

        ' The "700" record is read as in Vars_KSFS_PM, but it is found through VDIINDEX_F360,
        ' which matches on height, width and depth variant.
        Dim IDX_700 As Integer = VDIINDEX_F360(V110, ordercode, "700")
        Dim BG As Double = 710 'mm für S.3
        ' Unlike the CDbl of the other two families, CInt rounds each field to a whole number with
        ' banker's rounding: "862.5" becomes 862 and "863.5" becomes 864. So a depth of 862.4
        ' still selects BS 785 here, and a value outside the Integer range throws
        ' OverflowException.
        Dim HG As Double = CInt(V110(IDX_700).sArray(3))
        Dim TG As Double = CInt(V110(IDX_700).sArray(4))
        Dim ANZ As Double
        Dim L As Double = CInt(V110(IDX_700).sArray(2))

        Dim BS As Double
        Dim HS As Double

        If TG = 862 Then
            BS = 785 'mm für Stulpen
        Else
            BS = 625 'mm für Stulpen
        End If

        ANZ = 1
        HS = 200 'mm für Stulpen
        ' Here the "500" index encodes sleeve count and position, so the checks below take effect.
        ' Example: 2 sleeves at position 3 give index 8, hence ANZ 2, HS 315, S1 1 and S2 1.
        Dim IDX_500 As Integer = VDIINDEX_F360(V110, ordercode, "500")

        If IDX_500 >= 6 And IDX_500 <= 9 Then
            ANZ = 2
            HS = CDbl(315) 'mm für Stulpen
        End If
        If IDX_500 >= 10 And IDX_500 <= 13 Then
            ANZ = 3
            HS = CDbl(400) 'mm für Stulpen
        End If
        If IDX_500 >= 14 And IDX_500 <= 17 Then
            ANZ = 4
            HS = CDbl(500) 'mm für Stulpen
        End If
        If IDX_500 >= 18 And IDX_500 <= 21 Then
            ANZ = 5
            HS = CDbl(630) 'mm für Stulpen
        End If
        If IDX_500 >= 22 Then
            ANZ = 6
            HS = CDbl(710) 'mm für Stulpen
        End If


        Dim S1 As Integer
        Dim S2 As Integer

        If IDX_500 = 2 _
            OrElse IDX_500 = 6 _
            OrElse IDX_500 = 10 _
            OrElse IDX_500 = 14 _
            OrElse IDX_500 = 18 _
            OrElse IDX_500 = 22 _
            Then
            S1 = -1
            S2 = 1
        End If

        If IDX_500 = 3 _
            OrElse IDX_500 = 7 _
            OrElse IDX_500 = 11 _
            OrElse IDX_500 = 15 _
            OrElse IDX_500 = 19 _
            OrElse IDX_500 = 23 _
            Then
            S1 = 1
            S2 = -1
        End If

        If IDX_500 = 4 _
            OrElse IDX_500 = 8 _
            OrElse IDX_500 = 12 _
            OrElse IDX_500 = 16 _
            OrElse IDX_500 = 20 _
            OrElse IDX_500 = 24 _
            Then
            S1 = 1
            S2 = 1
        End If

        If IDX_500 = 5 _
            OrElse IDX_500 = 9 _
            OrElse IDX_500 = 13 _
            OrElse IDX_500 = 17 _
            OrElse IDX_500 = 21 _
            OrElse IDX_500 = 25 _
            Then
            S1 = -1
            S2 = -1
        End If

        ' Since all seven slots are 0 here, VDIIND comes out as "???/???/???/???/???/???/???".
        Dim sVdiInd$ = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
        If(I16 > 0, I16.ToString("000"), "???"),
        If(I20 > 0, I20.ToString("000"), "???"),
        If(I25 > 0, I25.ToString("000"), "???"),
        If(I26 > 0, I26.ToString("000"), "???"),
        If(I30 > 0, I30.ToString("000"), "???"),
        If(I35 > 0, I35.ToString("000"), "???"),
        If(I36 > 0, I36.ToString("000"), "???"))

        Dim dic As New Dictionary(Of String, String)

        dic.Add("BG", BG.ToString)
        dic.Add("HG", HG.ToString) 'mm für Stulpen
        dic.Add("TG", TG.ToString) 'mm für Stulpen
        dic.Add("ANZ", ANZ.ToString)
        dic.Add("L", L.ToString) 'mm für Stulpen
        dic.Add("BS", BS.ToString) 'mm für Stulpen
        dic.Add("HS", HS.ToString) 'mm für Stulpen
        dic.Add("S1", S1.ToString)
        dic.Add("S2", S2.ToString)

        dic.Add("I16", I16.ToString)
        dic.Add("I20", I20.ToString)
        dic.Add("I25", I25.ToString)
        dic.Add("I26", I26.ToString)
        dic.Add("I30", I30.ToString)
        dic.Add("I35", I35.ToString)
        dic.Add("I40", I40.ToString)
        dic.Add("I45", I45.ToString)
        dic.Add("I46", I46.ToString)

        dic.Add("I50", IDX_500.ToString)
        dic.Add("I55", I55.ToString)
        dic.Add("I56", I56.ToString)


        dic.Add("I70", IDX_700.ToString)
        dic.Add("VDIIND", sVdiInd)

        Return dic

    End Function
    ''' <summary>
    ''' Same one-pass Select structure as VDIINDEX_KSFS_PM; only the "500" and "700" cases resolve
    ''' differently.
    ''' </summary>
    Private Function VDIINDEX_F360(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer

#Region "Daten"

        Dim idx As Integer = -1

        Dim parts() As String = ordercode.Part(eOrderCodePart.MODELNO).Split(New Char() {"-"c})

#End Region

        Dim bExit As Boolean
        Do
            bExit = True

#Region "Satzart"

            Select Case Satzart
                Case "160"

                    Select Case ordercode.Part(eOrderCodePart.FLEXMODE) 'frontside
                        Case "0"
                            idx = 1
                        Case "1"
                            idx = 2
                    End Select
                    Exit Do

                Case "200"
                    Exit Do

                Case "250"
                    Exit Do
                Case "260"
                    Exit Do

                Case "300"
                    Exit Do

                Case "350"
                    Exit Do

                Case "360"
                    Exit Do

                Case "400"
                    Exit Do

                Case "450"
                    Exit Do

                Case "460"
                    Exit Do

                Case "500"
                    ' Sleeve count n from SLEEVES and position p from SLEEVE_POSITION give index
                    ' 4*(n-1)+p+1 for n 1 to 6 and p 1 to 4, i.e. 2 to 25, and no sleeves give 1.
                    ' Example: n 4, p 2 gives 15. A position outside 1 to 4, or a count outside 0
                    ' to 6, leaves -1.
                    Select Case ordercode.Part(eOrderCodePart.SLEEVES)
                        Case "0"
                            idx = 1
                        Case "1"
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "1" Then
                                idx = 2
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "2" Then
                                idx = 3
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "3" Then
                                idx = 4
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "4" Then
                                idx = 5
                            End If
                        Case "2"
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "1" Then
                                idx = 6
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "2" Then
                                idx = 7
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "3" Then
                                idx = 8
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "4" Then
                                idx = 9
                            End If
                        Case "3"
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "1" Then
                                idx = 10
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "2" Then
                                idx = 11
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "3" Then
                                idx = 12
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "4" Then
                                idx = 13
                            End If
                        Case "4"
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "1" Then
                                idx = 14
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "2" Then
                                idx = 15
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "3" Then
                                idx = 16
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "4" Then
                                idx = 17
                            End If
                        Case "5"
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "1" Then
                                idx = 18
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "2" Then
                                idx = 19
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "3" Then
                                idx = 20
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "4" Then
                                idx = 21
                            End If
                        Case "6"
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "1" Then
                                idx = 22
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "2" Then
                                idx = 23
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "3" Then
                                idx = 24
                            End If
                            If ordercode.Part(eOrderCodePart.SLEEVE_POSITION) = "4" Then
                                idx = 25
                            End If
                    End Select
                    Exit Do

                Case "700"
                    Dim _F360 As New F360_Ordercode(Nothing)

                    ' Order-code height and width are multiplied by 1000 and rounded to whole
                    ' numbers before conversion to text, e.g. 2.1 becomes "2100". CInt removes any
                    ' floating-point residue of the product.
                    _F360.Height = CInt(ordercode.Height * 1000).ToString
                    _F360.Width = CInt(ordercode.Width * 1000).ToString
                    ' Depth variants A to D map to "710" and E maps to "862"; any other variant
                    ' leaves Depth empty when the TS_1D and TS_2D predicates run.
                    _F360.Depth = String.Empty
                    Select Case ordercode.Part(eOrderCodePart.DEPTH_VARIANT)
                        Case "A", "B", "C", "D"
                            _F360.Depth = "710"
                        Case "E"
                            _F360.Depth = "862"
                    End Select
                    Dim TS As VDI700 = Nothing
                    ' Any tests the first predicate, but FirstOrDefault selects with the second.
                    ' TS stays Nothing if no record passes the second test.
                    If (V110.V700.Any(AddressOf _F360.TS_1D)) Then
                        TS = V110.V700.FirstOrDefault(AddressOf _F360.TS_2D)
                    End If

                    ' idx keeps its initial -1 when TS is Nothing; otherwise the record's own
                    ' Index is returned.
                    If Not TS.IsNothing() Then
                        idx = TS.Index
                    End If
                    Exit Do
            End Select

#End Region


        Loop Until bExit
        Return idx
    End Function

#End Region

#Region "F370"
    ''' <summary>
    ''' Ermittelt alle Variablen für einer VDI-Datei passend zum Bestellcode (F370)
    ''' </summary>
    ''' <param name="V110">VDI-Datenteil V110</param>
    ''' <param name="ordercode"></param>
    ''' <returns>Dictionary mit allen Variablenwerten</returns>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1308:NormalizeStringsToUppercase")>
    Private Function Vars_F370(ByVal V110 As VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim I16 As Integer
        Dim I20 As Integer
        Dim I25 As Integer
        Dim I26 As Integer
        Dim I30 As Integer
        Dim I35 As Integer
        Dim I36 As Integer
        Dim I40 As Integer
        Dim I45 As Integer
        Dim I46 As Integer
        Dim I55 As Integer
        Dim I56 As Integer

        ' The record layout is the same as in the other families: sArray index 2 is L, 3 is HG and
        ' 4 is TG. Values go through CDbl, so fractional text is kept, unlike in Vars_F360.
        Dim IDX_700 As Integer = VDIINDEX_F370(V110, ordercode, "700")
        Dim BG As Double = 710 'mm für S.3
        Dim HG As Double = CDbl(V110(IDX_700).sArray(3))
        Dim TG As Double = CDbl(V110(IDX_700).sArray(4))
        Dim ANZ As Double
        Dim L As Double = CDbl(V110(IDX_700).sArray(2))

        Dim BS As Double
        Dim HS As Double

        ' With CDbl a depth such as 862.4 is not 862, so BS falls back to 625 here, while
        ' Vars_F360 would round it to 862 and choose 785.
        If TG = 862 Then
            BS = 785 'mm für Stulpen
        Else
            BS = 625 'mm für Stulpen
        End If

        ANZ = 1
        HS = 200 'mm für Stulpen
        ' ANZ, HS, S1 and S2 follow from this index by the same table as in the other two
        ' families; e.g. index 22 gives ANZ 6, HS 710, S1 -1 and S2 1.
        Dim IDX_500 As Integer = VDIINDEX_F370(V110, ordercode, "500")

        If IDX_500 >= 6 And IDX_500 <= 9 Then
            ANZ = 2
            HS = CDbl(315) 'mm für Stulpen
        End If
        If IDX_500 >= 10 And IDX_500 <= 13 Then
            ANZ = 3
            HS = CDbl(400) 'mm für Stulpen
        End If
        If IDX_500 >= 14 And IDX_500 <= 17 Then
            ANZ = 4
            HS = CDbl(500) 'mm für Stulpen
        End If
        If IDX_500 >= 18 And IDX_500 <= 21 Then
            ANZ = 5
            HS = CDbl(630) 'mm für Stulpen
        End If
        If IDX_500 >= 22 Then
            ANZ = 6
            HS = CDbl(710) 'mm für Stulpen
        End If


        Dim S1 As Integer
        Dim S2 As Integer

        If IDX_500 = 2 _
            OrElse IDX_500 = 6 _
            OrElse IDX_500 = 10 _
            OrElse IDX_500 = 14 _
            OrElse IDX_500 = 18 _
            OrElse IDX_500 = 22 _
            Then
            S1 = -1
            S2 = 1
        End If

        If IDX_500 = 3 _
            OrElse IDX_500 = 7 _
            OrElse IDX_500 = 11 _
            OrElse IDX_500 = 15 _
            OrElse IDX_500 = 19 _
            OrElse IDX_500 = 23 _
            Then
            S1 = 1
            S2 = -1
        End If

        If IDX_500 = 4 _
            OrElse IDX_500 = 8 _
            OrElse IDX_500 = 12 _
            OrElse IDX_500 = 16 _
            OrElse IDX_500 = 20 _
            OrElse IDX_500 = 24 _
            Then
            S1 = 1
            S2 = 1
        End If

        If IDX_500 = 5 _
            OrElse IDX_500 = 9 _
            OrElse IDX_500 = 13 _
            OrElse IDX_500 = 17 _
            OrElse IDX_500 = 21 _
            OrElse IDX_500 = 25 _
            Then
            S1 = -1
            S2 = -1
        End If

        ' Only seven of the index slots feed VDIIND; I40, I45, I46, I55 and I56 appear only as
        ' separate keys.
        Dim sVdiInd$ = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
        If(I16 > 0, I16.ToString("000"), "???"),
        If(I20 > 0, I20.ToString("000"), "???"),
        If(I25 > 0, I25.ToString("000"), "???"),
        If(I26 > 0, I26.ToString("000"), "???"),
        If(I30 > 0, I30.ToString("000"), "???"),
        If(I35 > 0, I35.ToString("000"), "???"),
        If(I36 > 0, I36.ToString("000"), "???"))

        Dim dic As New Dictionary(Of String, String)

        dic.Add("BG", BG.ToString)
        dic.Add("HG", HG.ToString) 'mm für Stulpen
        dic.Add("TG", TG.ToString) 'mm für Stulpen
        dic.Add("ANZ", ANZ.ToString)
        dic.Add("L", L.ToString) 'mm für Stulpen
        dic.Add("BS", BS.ToString) 'mm für Stulpen
        dic.Add("HS", HS.ToString) 'mm für Stulpen
        dic.Add("S1", S1.ToString)
        dic.Add("S2", S2.ToString)

        dic.Add("I16", I16.ToString)
        dic.Add("I20", I20.ToString)
        dic.Add("I25", I25.ToString)
        dic.Add("I26", I26.ToString)
        dic.Add("I30", I30.ToString)
        dic.Add("I35", I35.ToString)
        dic.Add("I40", I40.ToString)
        dic.Add("I45", I45.ToString)
        dic.Add("I46", I46.ToString)

        dic.Add("I50", IDX_500.ToString)
        dic.Add("I55", I55.ToString)
        dic.Add("I56", I56.ToString)


        ' I70 holds the "700" record index that was used above to read HG, TG and L.
        dic.Add("I70", IDX_700.ToString)
        dic.Add("VDIIND", sVdiInd)

        ' Each call returns a new dictionary with 23 entries.
        Return dic

    End Function

#End Region

#End Region

End Class
