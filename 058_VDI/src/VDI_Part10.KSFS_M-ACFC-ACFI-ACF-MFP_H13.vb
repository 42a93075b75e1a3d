' Builds name-to-text dictionaries of sizes and record indexes for several filter families, each
' from a VDI110 record set and an order code. Each Vars_ function calls its paired VDIINDEX_
' function for each record type it needs, then reads length, height and depth values from the
' sArray of the matched V110 entry. Every Vars_ function asks for type "700". Vars_ACFI also asks
' for "300", and Vars_KSFS_M also asks for "500". The "700" lookups split a size text on "x" and
' choose the V700 record whose i1 equals the first piece and whose i15 equals VDI.Hflansch; each
' family checks a different number of further pieces. An index of -1 means no match, and each
' caller handles that in its own way: a guard, a default of zero, a Nothing result, or no check at
' all.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data
Imports System.Linq
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports VDI100
Imports CYSADEX.Business.Product
Imports Tools.OrderCode
Partial Public Class VDI_Part10
    Inherits VDI

#Region "Extended modules for entire family"

    ''' <summary>
    ''' BG/HG/TG/L/BS/HS/Dice/VDIIND1
    ''' </summary>
    Private Function Vars_KSFS_M(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        '=== interrogate actually VDI110/V500

        Dim S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56 As Integer
        ' s70 is the matching size record for this order code, or -1 when none matches; it is used
        ' as the V110 index below only when it is 0 or more.
        Dim s70 As Integer = VDIINDEX_KSFS_M(V110, ordercode, "700")

        '=== evaluate values

        Dim BG As Double = 710 'Flange Breite
        ' HG, TG and L come from fields 3, 4 and 2 of the matched V110 entry, converted with CType
        ' to Integer. With no match (s70 = -1), all three stay 0 and V110 is never indexed with
        ' -1.
        Dim HG As Double = If(s70 >= 0, CType(V110(s70).sArray(3), Integer), 0) 'Flange Hoehe
        Dim TG As Double = If(s70 >= 0, CType(V110(s70).sArray(4), Integer), 0) 'Tiefe
        Dim L As Double = If(s70 >= 0, CType(V110(s70).sArray(2), Integer), 0) 'Länge
        ' BS defaults to 625 and becomes 785 only for a depth TG of exactly 862. With no size
        ' match TG is 0, so BS stays 625.
        Dim BS As Double = 625 'Flansch
        If (TG = 862) Then BS = 785
        ' ANZ and HS start at 1 and 200, and keep those values whenever s50 is below 6.
        Dim ANZ As Double = 1
        Dim HS As Double = 200

        ' The "500" query in VDIINDEX_KSFS_M returns 1 unconditionally, so with the shown code
        ' none of the range blocks below apply. ANZ stays 1 and HS stays 200.
        s50 = VDIINDEX_KSFS_M(V110, ordercode, "500")
        ' Each block of four s50 values raises ANZ by one and picks a larger HS: 6–9 gives 2/315,
        ' 10–13 gives 3/400, 14–17 gives 4/500, 18–21 gives 5/630, and 22 or more gives 6/710. The
        ' ranges don't overlap, so at most one block assigns.
        If (s50 >= 6 And s50 <= 9) Then
            ANZ = 2 : HS = 315
        End If

        If (s50 >= 10 And s50 <= 13) Then
            ANZ = 3 : HS = 400
        End If

        If (s50 >= 14 And s50 <= 17) Then
            ANZ = 4 : HS = 500
        End If

        If (s50 >= 18 And s50 <= 21) Then
            ANZ = 5 : HS = 630
        End If

        ' This block has no upper bound, so s50 = 30 still gives ANZ 6 and HS 710.
        If (s50 >= 22) Then
            ANZ = 6 : HS = 710
        End If

        ' S1 and S2 are signs chosen by s50 modulo 4 for s50 from 2 to 25. Remainder 2 gives (-1,
        ' 1), 3 gives (1, -1), 0 gives (1, 1) and 1 gives (-1, -1). For example, s50 = 11 gives S1
        ' = 1 and S2 = -1, next to ANZ 3 and HS 400. Any value outside 2–25 leaves both at 0.
        Dim S1 As Integer
        Dim S2 As Integer

        ' e und c 
        If (s50 = 2 Or s50 = 6 Or s50 = 10 Or s50 = 14 Or s50 = 18 Or s50 = 22) Then S1 = -1 : S2 = 1
        If (s50 = 3 Or s50 = 7 Or s50 = 11 Or s50 = 15 Or s50 = 19 Or s50 = 23) Then S1 = 1 : S2 = -1
        If (s50 = 4 Or s50 = 8 Or s50 = 12 Or s50 = 16 Or s50 = 20 Or s50 = 24) Then S1 = 1 : S2 = 1
        If (s50 = 5 Or s50 = 9 Or s50 = 13 Or s50 = 17 Or s50 = 21 Or s50 = 25) Then S1 = -1 : S2 = -1

        ' Each of the seven index values is written as a three-digit zero-padded number when it is
        ' positive (7 becomes "007") and as "???" otherwise. The pieces are joined with slashes.
        Dim VDIIND As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
        If(S16 > 0, S16.ToString("000"), "???"),
        If(S20 > 0, S20.ToString("000"), "???"),
        If(s25 > 0, s25.ToString("000"), "???"),
        If(S26 > 0, S26.ToString("000"), "???"),
        If(S30 > 0, S30.ToString("000"), "???"),
        If(S35 > 0, S35.ToString("000"), "???"),
        If(S36 > 0, S36.ToString("000"), "???"))


        ' Every value is stored as text through ToString, so a whole Double such as 710 becomes
        ' "710". The I-prefixed keys carry raw indexes, including I70 = -1 when no size record
        ' matched.
        Return New Dictionary(Of String, String) From {
            {"BG", BG.ToString},
            {"HG", HG.ToString},
            {"TG", TG.ToString},
            {"ANZ", ANZ.ToString},
            {"L", L.ToString},
            {"BS", BS.ToString},
            {"HS", HS.ToString},
            {"S1", S1.ToString},
            {"S2", S2.ToString},
            {"I16", S16.ToString},
            {"I20", S20.ToString},
            {"I25", s25.ToString},
            {"I26", S26.ToString},
            {"I30", S30.ToString},
            {"I35", S35.ToString},
            {"I40", S40.ToString},
            {"I45", S45.ToString},
            {"I46", S46.ToString},
            {"I50", s50.ToString},
            {"I55", s55.ToString},
            {"I56", S56.ToString},
            {"I70", s70.ToString},
            {"VDIIND", VDIIND}
            }
    End Function

    ''' <summary>
    ''' Returns a record index for the record type named by Satzart, or -1 when the type is not
    ''' handled or nothing matches. The Do loop runs once because of the Exit Do. Types with empty
    ''' Case bodies keep -1, since a VB Case block never runs into the next one.
    ''' </summary>
    Private Function VDIINDEX_KSFS_M(ByVal V110 As VDI100.VDI110, ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim L As Integer = -1

        Dim size As String = ordercode.[Part](eOrderCodePart.FilterSizeAndKind).Split({"-"c})(0) ' z.B. Filtergrößenbezeichnung

        Dim PartStriped As String
        Do
            PartStriped = Satzart
            Select Case PartStriped
                Case "160"
                    ' Housing side "0" maps to 1 and "1" maps to 2. Any other value keeps -1.
                    Select Case ordercode.[Part](eOrderCodePart.HousingSide)
                        Case "0"
                            L = 1
                        Case "1"
                            L = 2
                    End Select
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                ' Type "500" returns 1 whatever the order code holds.
                Case "500"
                    L = 1
                Case "700"

                    ' The Dimensions part must have three pieces separated by "x". For example,
                    ' "592x490x600" gives "592", "490" and "600". Fewer pieces make the array
                    ' index throw IndexOutOfRangeException.
                    Dim VDI_Length As String = ordercode.[Part](eOrderCodePart.Dimensions).Split(CChar("x"))(0)
                    Dim VDI_Height As String = ordercode.[Part](eOrderCodePart.Dimensions).Split(CChar("x"))(1)
                    Dim VDI_Width As String = ordercode.[Part](eOrderCodePart.Dimensions).Split(CChar("x"))(2)

                    ' Länge*Tiefe*Höhe
                    Dim VDIINDEXFIND As VDI100.VDI700 = Nothing
                    ' The Any check on length and flange alone comes before the stricter search.
                    ' If it fails, VDIINDEX_FIND stays Nothing. If it passes, FirstOrDefault can
                    ' still return Nothing when no record also matches the second and third pieces
                    ' through i19 and i20.
                    If V110.V700.Any(Function(arg1 As VDI100.VDI700)
                                         Return arg1.i1 = VDI_Length And
                                                             arg1.i15 = VDI.Hflansch
                                     End Function) Then
                        VDIINDEXFIND = V110.V700.FirstOrDefault(Function(arg As VDI100.VDI700)
                                                           Return arg.i1 = VDI_Length And
                                                           arg.i15 = VDI.Hflansch And
                                                           arg.i19 = VDI_Height And
                                                           arg.i20 = VDI_Width
                                                       End Function)
                    End If
                    ' The result is the record's own Index property, not its position within V700.
                    If Not VBLang.IsNothing(VDIINDEXFIND) Then
                        L = VDIINDEXFIND.Index
                    End If

                Case Else
            End Select
            Exit Do
        Loop

        Return L

    End Function

    Private Function Vars_ACFC(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        '=== interrogate actually VDI110/V500

        Dim S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56 As Integer
        Dim s70 As Integer = VDIINDEX_ACFC(V110, ordercode, "700")

        '=== evaluate values

        Dim D As Double
        Dim H As Double

        Dim VDIIND As String =
        CopyIndexToString(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, s70)

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, s70)

        ' D and H come from fields 2 and 3 of V110(s70), which is read with no check for -1. This
        ' path therefore depends on the order code's length and height matching a V700 record.
        D = CType(V110(s70).sArray(2), Integer) 'Flange Breite
        H = CType(V110(s70).sArray(3), Integer) 'Flange Hoehe

        ' D, H and VDIIND are added with Add, which throws ArgumentException if the dictionary
        ' from CopyIndexToDic already holds one of those keys.
        dic.Add("D", D.ToString)
        dic.Add("H", H.ToString)
        dic.Add("VDIIND", VDIIND)

        Return dic

    End Function

    ''' <summary>
    ''' Only types "300" and "700" produce an index here; all other listed types keep -1.
    ''' </summary>
    Private Function VDIINDEX_ACFC(V110 As VDI100.VDI110, ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim L As Integer = -1

        Dim PartStriped As String
        Do
            PartStriped = Satzart
            Select Case PartStriped
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    ' Positions "K", "M" and "E" map to 1, 2 and 3 by their place in the array. A
                    ' value not in the array gives -1 from Array.IndexOf.
                    L = Array.IndexOf({String.Empty, "K", "M", "E"}, ordercode.[Part](eOrderCodePart.PositionOnFrongHood))
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    ' The size is read from the first option of part 1 of the adapter's new order
                    ' code, not from the Dimensions part. DirectCast throws InvalidCastException
                    ' if ordercode is not an OrdercodeAdapter. Only two pieces are used, so a text
                    ' such as "600x400" is enough.
                    Dim VDI_Length As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(0)
                    Dim VDI_Height As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(1)
                    ' Länge*Tiefe*Höhe
                    Dim VDIINDEXFIND As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(arg1 As VDI100.VDI700)
                                         Return arg1.i1 = VDI_Length And
                                                      arg1.i15 = VDI.Hflansch
                                     End Function) Then
                        ' Matches on length, flange and height (i1, i15, i19) but not width, so
                        ' the first record in V700 order with those three values wins.
                        VDIINDEXFIND = V110.V700.FirstOrDefault(Function(arg As VDI100.VDI700)
                                                           Return arg.i1 = VDI_Length And
                                                           arg.i15 = VDI.Hflansch And
                                                           arg.i19 = VDI_Height
                                                       End Function)

                    End If
                    If Not VBLang.IsNothing(VDIINDEXFIND) Then
                        L = VDIINDEXFIND.Index
                    End If

                Case Else
            End Select
            Exit Do
        Loop

        Return L
    End Function


    ''' <summary>
    ''' Adds BF, HF and T from fields 2, 3 and 4 of the matched entry, plus an AT value chosen from
    ''' the "300" index.
    ''' </summary>
    Private Function Vars_ACFI(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        '=== interrogate actually VDI110/V500

        Dim S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56 As Integer
        Dim S70 As Integer = VDIINDEX_ACFI(V110, ordercode, "700")
        ' S30 is set before CopyIndexToString and CopyIndexToDic run, so its value goes into
        ' VDIIND and the index entries.
        S30 = VDIINDEX_ACFI(V110, ordercode, "300")

        '=== evaluate values
        Dim BF As Double
        Dim HF As Double
        Dim T As Double
        Dim AT As Double

        Dim VDIIND As String = CopyIndexToString(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, S70)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, S70)

        ' Without a size match, BF, HF and T keep their Double default of 0 and V110 is not
        ' indexed.
        If (S70 >= 0) Then
            BF = CType(V110(S70).sArray(2), Integer)
            HF = CType(V110(S70).sArray(3), Integer)
            T = CType(V110(S70).sArray(4), Integer)
        End If

        ' AT is 2 when S30 is below 3 and 3 otherwise. VDIINDEX_ACFI leaves "300" at -1, so with
        ' the shown code AT is 2.
        AT = If(S30 < 3, 2.0, 3.0)

        dic.Add("BF", BF.ToString)
        dic.Add("HF", HF.ToString)
        dic.Add("T", T.ToString)
        dic.Add("AT", AT.ToString)
        dic.Add("VDIIND", VDIIND)

        Return dic

    End Function

    ''' <summary>
    ''' Only "700" yields an index here. "300", "710.01" and the other listed types return -1.
    ''' </summary>
    Private Function VDIINDEX_ACFI(V110 As VDI100.VDI110, ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim L As Integer = -1

        '=== interrogate actually VDI110/V500
        Dim PartStriped As String
        Do
            PartStriped = Satzart
            Select Case PartStriped
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    ' All three pieces of the size text from part 1 of the adapter's order code
                    ' are needed. A text without a third "x" piece throws IndexOutOfRangeException
                    ' here.
                    Dim VDI_Length As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(0)
                    Dim VDI_Height As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(1)
                    Dim VDI_Width As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(2)
                    ' Länge*Tiefe*Höhe
                    Dim VDIINDEXFIND As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(arg1 As VDI100.VDI700)
                                         Return arg1.i1 = VDI_Length And
                                                           arg1.i15 = VDI.Hflansch
                                     End Function) Then
                        VDIINDEXFIND = V110.V700.FirstOrDefault(Function(arg As VDI100.VDI700)
                                                           Return arg.i1 = VDI_Length And
                                                           arg.i15 = VDI.Hflansch And
                                                           arg.i19 = VDI_Height And
                                                           arg.i20 = VDI_Width
                                                       End Function)
                    End If
                    If Not VBLang.IsNothing(VDIINDEXFIND) Then
                        L = VDIINDEXFIND.Index
                    End If


                Case "710.01"
                Case Else
            End Select
            Exit Do
        Loop

        Return L
    End Function

    ''' <summary>
    ''' BF/HF/T/AT/VDIIND1
    ''' </summary>
    Private Function Vars_ACF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        '=== interrogate actually VDI110/V500
        Dim S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56 As Integer
        ' s70 comes from a match on length and flange only, made in VDIINDEX_ACF.
        Dim s70 As Integer = VDIINDEX_ACF(V110, ordercode, "700")

        '=== evaluate values
        Dim BF As Double
        Dim HF As Double
        Dim T As Double
        Dim AT As Double

        Dim VDIIND As String = CopyIndexToString(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, s70)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, s70)

        ' Fields 2, 3 and 4 of V110(s70) are read without a check for -1. The order code's length
        ' must therefore match a V700 record that carries the flange value.
        BF = CType(V110(s70).sArray(2), Integer)
        HF = CType(V110(s70).sArray(3), Integer)
        T = CType(V110(s70).sArray(4), Integer)

        ' AT is fixed at 4 for this family; in Vars_ACFI it depends on the "300" index.
        AT = 4.0

        dic.Add("BF", BF.ToString)
        dic.Add("HF", HF.ToString)
        dic.Add("T", T.ToString)
        dic.Add("AT", AT.ToString)
        dic.Add("VDIIND", VDIIND)

        Return dic
    End Function
    ''' <summary>
    ''' Matches only length (i1) and flange (i15) and ignores height and width. Every size that
    ''' shares a length therefore maps to the first such record.
    ''' </summary>
    Private Function VDIINDEX_ACF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim L As Integer = -1

        '=== interrogate actually VDI110/V500
        Dim PartStriped As String
        Do
            PartStriped = Satzart
            Select Case PartStriped
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim VDI_Length As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(0)
                    Dim VDIINDEXFIND As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(arg1 As VDI100.VDI700)
                                         Return arg1.i1 = VDI_Length And
                                                           arg1.i15 = VDI.Hflansch
                                     End Function) Then
                        ' First cannot throw InvalidOperationException here, because the Any call
                        ' just above checks the same condition.
                        VDIINDEXFIND = V110.V700.First(Function(arg As VDI100.VDI700)
                                                           Return arg.i1 = VDI_Length And
                                                           arg.i15 = VDI.Hflansch
                                                       End Function)
                    End If
                    If Not VBLang.IsNothing(VDIINDEXFIND) Then
                        L = VDIINDEXFIND.Index
                    End If
                Case Else
            End Select
            Exit Do
        Loop

        Return L
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty dictionary, when no usable size record is found, so callers
    ''' have to test the result before using it.
    ''' </summary>
    Private Function Vars_MFP_H13(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        '=== interrogate actually VDI110/V500
        Dim S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56 As Integer
        Dim s70 As Integer = VDIINDEX_MFP_H13(V110, ordercode, "700")

        '=== evaluate values

        Dim BF As Double
        Dim HF As Double
        Dim T As Double
        Dim VDIIND As String =
        CopyIndexToString(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, s70)

        Dim d As Dictionary(Of String, String) = Nothing

        ' The guard is s70 > 0, so a matched record whose Index is 0 is treated like no match. For
        ' s70 = 0 or -1, the function returns Nothing.
        If (s70 > 0) Then
            BF = CType(V110(s70).sArray(2), Integer)
            HF = CType(V110(s70).sArray(3), Integer)
            T = CType(V110(s70).sArray(4), Integer)

            d = CopyIndexToDic(S16, S20, s25, S26, S30, S35, S36, S40, S45, S46, s50, s55, S56, s70)
            d.Add("BF", BF.ToString)
            d.Add("HF", HF.ToString)
            d.Add("T", T.ToString)
            d.Add("VDIIND", VDIIND)
        End If

        Return d


    End Function

    ''' <summary>
    ''' Besides the "700" size lookup, maps record type "300" to a sealing code taken from the
    ''' FilterSealing part.
    ''' </summary>
    Private Function VDIINDEX_MFP_H13(ByVal V110 As VDI100.VDI110, ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim L As Integer = -1

        Dim PartStriped As String
        Do
            PartStriped = Satzart
            Select Case PartStriped
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    ' Sealing "L", "F", "M" and "S" map to 1, 2, 3 and 4; any other value keeps
                    ' -1.
                    Select Case ordercode.[Part](eOrderCodePart.FilterSealing)
                        Case "L"
                            L = 1 ' Abdichtung Einzelfilterhalterung
                        Case "F"
                            L = 2 ' Abdichtung Einzelfilterhalterung Mit festem Flansch
                        Case "M"
                            L = 3 ' Abdichtung Einzelfilterhalterung anstatt Ordercode 351 Bei Klammerfilter
                        Case "S"
                            L = 4 ' Sonderausführung siehe Sonderdokumentation
                    End Select
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    ' Uses the same three-piece split as VDIINDEX_ACFI, reading the size from part
                    ' 1 of the adapter's order code.
                    Dim VDI_Length As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(0)
                    Dim VDI_Height As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(1)
                    Dim VDI_Width As String = ((DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)).Split(CChar("x"))(2)
                    ' Länge*Tiefe*Höhe
                    Dim VDIINDEXFIND As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(arg1 As VDI100.VDI700)
                                         Return arg1.i1 = VDI_Length And
                                                           arg1.i15 = VDI.Hflansch
                                     End Function) Then
                        ' All four fields must match. A record that matches length and flange but
                        ' differs in height or width passes the Any check, yet still leaves the
                        ' result at -1.
                        VDIINDEXFIND = V110.V700.FirstOrDefault(Function(arg As VDI100.VDI700)
                                                           Return arg.i1 = VDI_Length And
                                                           arg.i15 = VDI.Hflansch And
                                                           arg.i19 = VDI_Height And
                                                           arg.i20 = VDI_Width
                                                       End Function)
                    End If
                    If Not VBLang.IsNothing(VDIINDEXFIND) Then
                        L = VDIINDEXFIND.Index
                    End If

                Case Else
            End Select
            ' Exit Do ends the loop right after the Select, so the loop never runs a second time.
            Exit Do
        Loop

        Return L
    End Function

#End Region

End Class
