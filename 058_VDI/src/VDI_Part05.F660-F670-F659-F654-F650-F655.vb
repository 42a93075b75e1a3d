' Turns an order code plus VDI110 record data into string dictionaries of drawing variables for
' several variants. Each Vars_ function first asks its VDIINDEX_ lookup for the V700 record index
' (record type "700") and then for a row inside that record ("710.01"). It reads raw values from
' that record's V71001 and V730 rows, derives further lengths by fixed offsets, and lets the
' norm-type index ("200") override some of them. The lookups return -1 when nothing matches. "700"
' must resolve first, because every later read indexes V110 by it.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports Vdi100
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode


Partial Public Class VDI_Part05
    Inherits VDI

#Region "Accumulator Liquid-Ring Compressor"

''' <summary>
''' Gathers this variant's variables: J, G1 and D come from the chosen V71001 row, while M, A and L1
''' come from the first V730 entry of the same record. Everything else is derived from them or fixed
''' by case, in the order record lookup, row lookup, raw reads, offsets, case overrides, formatting.
''' For example, M = 206 gives L = 165 and B = 200.
''' </summary>
Private Function Vars_F660(ByVal V110 As Vdi100.VDI110, _
            ByVal ordercode As IOrderCodeBase) As Dictionary(Of String, String)

    ' Only N20, N40 and N45 are assigned later. The other slots keep the Integer default 0, which
    ' the dictionary reports as "0" and the index string as "???".
    Dim N16 As Integer
    Dim N20 As Integer
    Dim N25 As Integer
    Dim N26 As Integer
    Dim N30 As Integer
    Dim N35 As Integer
    Dim N40 As Integer
    Dim N45 As Integer
    Dim N46 As Integer
    Dim N50 As Integer
    Dim N55 As Integer
    Dim N56 As Integer

    ' Record index into V110 for this order code. It must be computed before the "710.01" lookup,
    ' which recomputes it internally. -1 means no V700 entry matched.
    Dim n70 As Integer = VDIINDEX_F660(V110, ordercode, "700")

    ' Row index inside V110(n70).V71001 for the display section picked by the Aufspann part. That
    ' lookup only accepts rows whose third column is non-empty, which the CDbl of sArray(2) on the
    ' next lines relies on.
    Dim N6 As Integer = VDIINDEX_F660(V110, ordercode, "710.01")

    Dim M As Double
    Dim J As Double = CDbl(V110(n70).V71001(N6).sArray(2))
    Dim L As Double
    Dim G As Double
    Dim G1 As Double = CDbl(V110(n70).V71001(N6).sArray(3))
    ' Column 16 of the same row; DN below is this value plus 2, so D = 48 yields DN = 50.
    Dim D As Double = CDbl(V110(n70).V71001(N6).sArray(16))
    Dim DN As Double
    Dim B As Double
    Dim A As Double
    Dim I As Double
    Dim L1 As Integer
    Dim L2 As Integer

    ' M, A and L1 come from V730 entry 1, not from row N6 as the V71001 reads do. A and L1 may be
    ' replaced by the record and norm-type cases below.
    M = V110(n70).V730(1).sArray(3)
    A = V110(n70).V730(1).sArray(4)
    L1 = V110(n70).V730(1).sArray(5)
    ' Both lengths are fixed offsets from M: M = 206 gives L = 165 and B = 200. B also feeds the
    ' L1 and L2 formulas of norm type 7.
    L = M - 41
    B = M - 6
    DN = D + 2

    ' Position of the NennGrose part in the list "", A, S, D, V, M, G, L. So "M" gives 5, "G" 6
    ' and "L" 7, an empty part gives 0 and an unlisted one -1.
    N20 = VDIINDEX_F660(V110, ordercode, "200")


    If n70 = 1 Then
        Dim Stx() As Double = {0, 26, 25, 25, 28, 30}
        L1 = 0
        L2 = 0
        A = Stx(n70)
        I = 0
    End If


    ' Norm types 5 and 6 set fixed values: L1 = L2 = 100 with A = 32, I = 16 for type 5, and A =
    ' 36, I = 18 for type 6.
    If N20 = 5 Then
        L1 = 100
        L2 = 100
        A = 32
        I = 16
    End If
    If N20 = 6 Then
        L1 = 100
        L2 = 100
        A = 36
        I = 18
    End If

    ' L1 and L2 are Integers, so these quotients are rounded. B = 200 gives L1 = 200 / 40 = 5 and
    ' L2 = 195 / 13.86 ≈ 14.07, stored as 14.
    If N20 = 7 Then
        L1 = B / 40
        L2 = (B - 5) / 13.86
        A = 0
        I = 0
    End If

    ' VDIINDEX_F660 answers 2 for both "400" and "450" whatever the order code, so FARBE1 and
    ' FARBE2 are both 2.
    N40 = VDIINDEX_F660(V110, ordercode, "400")

    N45 = VDIINDEX_F660(V110, ordercode, "450")

    Dim Farbe1 = N40
    Dim Farbe2 = N45

    ' VDI Index wird generiert 
    Dim N66 = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", _
                                        If(N16 > 0, N16.ToString("000"), "???"), _
                                        If(N20 > 0, N20.ToString("000"), "???"), _
                                        If(N25 > 0, N25.ToString("000"), "???"), _
                                        If(N26 > 0, N26.ToString("000"), "???"), _
                                        If(N30 > 0, N30.ToString("000"), "???"), _
                                      If(N35 > 0, N35.ToString("000"), "???"), _
                                      If(N46 > 0, N46.ToString("000"), "???"))


    ' VDIIND joins seven slots with slashes. Each slot is a three-digit number when positive and
    ' "???" otherwise, so norm type 5 yields "???/005/???/???/???/???/???". Double values pass
    ' through ToString, so their decimal separator follows the current culture.
    Return New Dictionary(Of String, String) _
                       From {{"M", M.ToString},
                             {"J", J.ToString},
                             {"L", L.ToString},
                             {"G", G.ToString},
                             {"G1", G1.ToString},
                             {"D", D.ToString},
                             {"DN", DN.ToString},
                             {"B", B.ToString},
                             {"A", A.ToString},
                             {"I", I.ToString},
                             {"L1", L1.ToString},
                             {"L2", L2.ToString},
                             {"FARBE1", Farbe1.ToString},
                             {"FARBE2", Farbe2.ToString},
                             {"I16", N16.ToString},
                             {"I20", N20.ToString},
                             {"I25", N25.ToString},
                             {"I26", N26.ToString},
                             {"I30", N30.ToString},
                             {"I35", N35.ToString},
                             {"I40", N40.ToString},
                             {"I45", N45.ToString},
                             {"I46", N46.ToString},
                             {"I50", N50.ToString},
                             {"I55", N55.ToString},
                             {"I56", N56.ToString},
                             {"I70", n70.ToString},
                             {"VDIIND", N66}}


End Function


#End Region

#Region "Entstaubungsanlage"
''' <summary>
''' Builds this variant's variables through VDIINDEX_F670. N and G come from the chosen V71001 row,
''' H is fixed at 325, L is N minus 29, and T is taken from a table by the folded record index. For
''' example, N = 500 gives L = 471.
''' </summary>
Private Function Vars_F670(ByVal V110 As Vdi100.VDI110, _
             ByVal ordercode As IOrderCodeBase) As Dictionary(Of String, String)

    ' Indexed by the record index after folding, so valid positions are 0 to 3; position 0 gives T
    ' = 0.
    Dim Stx() As Integer = {0, 78, 150, 292}


    Dim N16 As Integer
    Dim N20 As Integer
    Dim N25 As Integer
    Dim N26 As Integer
    Dim N30 As Integer
    Dim N35 As Integer
    Dim N40 As Integer
    Dim N45 As Integer
    Dim N46 As Integer
    Dim N50 As Integer
    Dim N55 As Integer
    Dim N56 As Integer

    ' The record index is used unchanged for the V71001 reads below and is folded only afterwards,
    ' for the table lookup.
    Dim n70 As Integer = VDIINDEX_F670(V110, ordercode, "700")

    Dim fr1, fr2 As Integer

    Dim N6 As Integer = VDIINDEX_F670(V110, ordercode, "710.01")


    Dim N2 As Double = CDbl(V110(n70).V71001(N6).sArray(2))
    Dim N29 As Double = CDbl(V110(n70).V71001(N6).sArray(3))
    Dim N16A As Double = 325
    Dim L As Double = N2 - 29
    Dim N1 As Double
    ' Records 4 to 6 reuse the table entries of records 1 to 3; for example, record 5 becomes 2
    ' and yields T = 150. The folded value is also what the result reports as I70.
    If n70 >= 4 Then
        n70 = n70 - 3
    End If
    N1 = Stx(n70)

    N40 = VDIINDEX_F670(V110, ordercode, "400")

    ' Only when N40 is 1 is N45 looked up; it then becomes the second colour, with 2 as the first.
    ' Otherwise both colours are 10 and N45 stays 0, so I45 reports 0.
    If N40 = 1 Then

        N45 = VDIINDEX_F670(V110, ordercode, "450")

        fr1 = 2
        fr2 = N45
    Else
        fr1 = 10
        fr2 = 10

    End If


    ' N20 is never assigned in this method, so every slot is 0 and VDIIND is always
    ' "???/???/???/???/???/???/???".
    Dim N66 = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", _
                                      If(N16 > 0, N16.ToString("000"), "???"), _
                                      If(N20 > 0, N20.ToString("000"), "???"), _
                                      If(N25 > 0, N25.ToString("000"), "???"), _
                                      If(N26 > 0, N26.ToString("000"), "???"), _
                                      If(N30 > 0, N30.ToString("000"), "???"), _
                                      If(N35 > 0, N35.ToString("000"), "???"), _
                                      If(N46 > 0, N46.ToString("000"), "???"))

    ' The key set differs from the other methods: N, L, H, G and T replace M, J, D and their
    ' relatives.
    Return New Dictionary(Of String, String) _
                    From {{"N", N2.ToString},
                          {"L", L.ToString},
                          {"H", N16A.ToString},
                          {"G", N29.ToString},
                          {"T", N1.ToString},
                          {"FARBE1", fr1.ToString},
                          {"FARBE2", fr2.ToString},
                          {"I16", N16.ToString},
                          {"I20", N20.ToString},
                          {"I25", N25.ToString},
                          {"I26", N26.ToString},
                          {"I30", N30.ToString},
                          {"I35", N35.ToString},
                          {"I40", N40.ToString},
                          {"I45", N45.ToString},
                          {"I46", N46.ToString},
                          {"I50", N50.ToString},
                          {"I55", N55.ToString},
                          {"I56", N56.ToString},
                          {"I70", n70.ToString},
                          {"VDIIND", N66}}

End Function
#End Region

#Region "Industriegeblaese"
''' <summary>
''' Same flow as Vars_F660 but through VDIINDEX_F659, and with M, A, L1 and G read from V730 row N6
''' rather than row 1. G passes through CInt, so a fractional stored value is rounded to the nearest
''' integer, halves to even.
''' </summary>
Private Function Vars_F659(ByVal V110 As Vdi100.VDI110, _
            ByVal ordercode As IOrderCodeBase) As Dictionary(Of String, String)

    Dim N16 As Integer
    Dim N20 As Integer
    Dim N25 As Integer
    Dim N26 As Integer
    Dim N30 As Integer
    Dim N35 As Integer
    Dim N40 As Integer
    Dim N45 As Integer
    Dim N46 As Integer
    Dim N50 As Integer
    Dim N55 As Integer
    Dim N56 As Integer

    Dim n70 As Integer = VDIINDEX_F659(V110, ordercode, "700")

    Dim N6 As Integer = VDIINDEX_F659(V110, ordercode, "710.01")

    Dim M As Double
    Dim J As Double = CDbl(V110(n70).V71001(N6).sArray(2))
    Dim L As Double
    Dim G As Double
    Dim G1 As Double = CDbl(V110(n70).V71001(N6).sArray(3))
    Dim D As Double = CDbl(V110(n70).V71001(N6).sArray(16))
    Dim DN As Double
    'Durchmesser Normiert! 
    Dim B As Double
    Dim A As Double
    Dim I As Double
    Dim L1 As Integer
    Dim L2 As Integer

    ' These reads use N6, so the record's V730 collection needs an entry at the same position as
    ' the chosen V71001 row.
    M = V110(n70).V730(N6).sArray(3)
    A = V110(n70).V730(N6).sArray(4)
    L1 = V110(n70).V730(N6).sArray(5)
    G = CInt(V110(n70).V730(N6).sArray(6))

    L = M - 41
    B = M - 6
    DN = D + 2

    N20 = VDIINDEX_F659(V110, ordercode, "200")


    ' The override order matches Vars_F660: the record-1 case runs first, and norm types 5 to 7
    ' then replace its values.
    If n70 = 1 Then
        Dim Stx() As Double = {0, 26, 25, 25, 28, 30}
        L1 = 0
        L2 = 0
        A = Stx(n70)
        I = 0
    End If


    If N20 = 5 Then
        L1 = 100
        L2 = 100
        A = 32
        I = 16
    End If
    If N20 = 6 Then
        L1 = 100
        L2 = 100
        A = 36
        I = 18
    End If

    ' Norm type 7 example: M = 146 gives B = 140. L1 = 140 / 40 = 3.5 rounds to even 4, and L2 =
    ' 135 / 13.86 ≈ 9.74 rounds to 10.
    If N20 = 7 Then
        L1 = B / 40
        L2 = (B - 5) / 13.86
        A = 0
        I = 0
    End If

    ' The colours are the raw "400" and "450" answers of VDIINDEX_F659, with no further mapping.
    N40 = VDIINDEX_F659(V110, ordercode, "400")

    N45 = VDIINDEX_F659(V110, ordercode, "450")

    Dim Farbe1 = N40
    Dim Farbe2 = N45

    ' VDI Index wird generiert 
    Dim N66 = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", _
                                        If(N16 > 0, N16.ToString("000"), "???"), _
                                        If(N20 > 0, N20.ToString("000"), "???"), _
                                        If(N25 > 0, N25.ToString("000"), "???"), _
                                        If(N26 > 0, N26.ToString("000"), "???"), _
                                        If(N30 > 0, N30.ToString("000"), "???"), _
                                      If(N35 > 0, N35.ToString("000"), "???"), _
                                      If(N46 > 0, N46.ToString("000"), "???"))


    ' G is filled from V730 here. Vars_F660 never assigns its G, so there it is always reported as
    ' 0.
    Return New Dictionary(Of String, String) _
                       From {{"M", M.ToString},
                             {"J", J.ToString},
                             {"L", L.ToString},
                             {"G", G.ToString},
                             {"G1", G1.ToString},
                             {"D", D.ToString},
                             {"DN", DN.ToString},
                             {"B", B.ToString},
                             {"A", A.ToString},
                             {"I", I.ToString},
                             {"L1", L1.ToString},
                             {"L2", L2.ToString},
                             {"FARBE1", Farbe1.ToString},
                             {"FARBE2", Farbe2.ToString},
                             {"I16", N16.ToString},
                             {"I20", N20.ToString},
                             {"I25", N25.ToString},
                             {"I26", N26.ToString},
                             {"I30", N30.ToString},
                             {"I35", N35.ToString},
                             {"I40", N40.ToString},
                             {"I45", N45.ToString},
                             {"I46", N46.ToString},
                             {"I50", N50.ToString},
                             {"I55", N55.ToString},
                             {"I56", N56.ToString},
                             {"I70", n70.ToString},
                             {"VDIIND", N66}}


End Function

#End Region

#Region "Papierdrossel"
''' <summary>
''' Same flow as Vars_F659, without G and through VDIINDEX_F654. That lookup always returns 1 for
''' "710.01", so every V71001 and V730 read here comes from row 1 of the chosen record.
''' </summary>
Private Function Vars_F654(ByVal V110 As Vdi100.VDI110, _
             ByVal ordercode As IOrderCodeBase) As Dictionary(Of String, String)

    Dim N16 As Integer
    Dim N20 As Integer
    Dim N25 As Integer
    Dim N26 As Integer
    Dim N30 As Integer
    Dim N35 As Integer
    Dim N40 As Integer
    Dim N45 As Integer
    Dim N46 As Integer
    Dim N50 As Integer
    Dim N55 As Integer
    Dim N56 As Integer

    ' The V700 search text is the series and the oPart45 part joined by a hyphen; -1 if no entry
    ' fits.
    Dim n70 As Integer = VDIINDEX_F654(V110, ordercode, "700")

    Dim N6 As Integer = VDIINDEX_F654(V110, ordercode, "710.01")

    Dim M As Double
    Dim J As Double = CDbl(V110(n70).V71001(N6).sArray(2))
    Dim L As Double
    Dim G1 As Double = CDbl(V110(n70).V71001(N6).sArray(3))
    Dim D As Double = CDbl(V110(n70).V71001(N6).sArray(16))
    Dim DN As Double
    Dim B As Double
    Dim A As Double
    Dim I As Double
    Dim L1 As Integer
    Dim L2 As Integer

    M = V110(n70).V730(N6).sArray(3)
    A = V110(n70).V730(N6).sArray(4)
    L1 = V110(n70).V730(N6).sArray(5)
    L = M - 41
    B = M - 6
    DN = D + 2

    N20 = VDIINDEX_F654(V110, ordercode, "200")


    ' Here the table case is chosen by norm type 1 or 2 ("A" or "S") rather than by record 1. A is
    ' then the table entry at the record index, e.g. record 4 gives 28, and the table only covers
    ' records 0 to 5.
    If N20 = 1 Or N20 = 2 Then
        Dim Stx() As Double = {0, 26, 25, 25, 28, 30}
        L1 = 0
        L2 = 0
        A = Stx(n70)
        I = 0
    End If


    ' Norm types 5, 6 and 7 cannot coincide with 1 or 2, so at most one override block runs.
    If N20 = 5 Then
        L1 = 100
        L2 = 100
        A = 32
        I = 16
    End If
    If N20 = 6 Then
        L1 = 100
        L2 = 100
        A = 36
        I = 18
    End If

    If N20 = 7 Then
        L1 = B / 40
        L2 = (B - 5) / 13.86
        A = 0
        I = 0
    End If

    ' VDIINDEX_F654 answers 2 for both "400" and "450", so FARBE1 and FARBE2 are always 2 here.
    N40 = VDIINDEX_F654(V110, ordercode, "400")

    N45 = VDIINDEX_F654(V110, ordercode, "450")

    Dim Farbe1 = N40
    Dim Farbe2 = N45

    ' VDI Index wird generiert 
    Dim N66 = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", _
                                        If(N16 > 0, N16.ToString("000"), "???"), _
                                        If(N20 > 0, N20.ToString("000"), "???"), _
                                        If(N25 > 0, N25.ToString("000"), "???"), _
                                        If(N26 > 0, N26.ToString("000"), "???"), _
                                        If(N30 > 0, N30.ToString("000"), "???"), _
                                      If(N35 > 0, N35.ToString("000"), "???"), _
                                      If(N46 > 0, N46.ToString("000"), "???"))


    ' Same keys as Vars_F660 without G. VDIIND shows only the norm-type slot, e.g.
    ' "???/002/???/???/???/???/???" for "S", or all "???" when the part is empty or unlisted.
    Return New Dictionary(Of String, String) _
                       From {{"M", M.ToString},
                             {"J", J.ToString},
                             {"L", L.ToString},
                             {"G1", G1.ToString},
                             {"D", D.ToString},
                             {"DN", DN.ToString},
                             {"B", B.ToString},
                             {"A", A.ToString},
                             {"I", I.ToString},
                             {"L1", L1.ToString},
                             {"L2", L2.ToString},
                             {"FARBE1", Farbe1.ToString},
                             {"FARBE2", Farbe2.ToString},
                             {"I16", N16.ToString},
                             {"I20", N20.ToString},
                             {"I25", N25.ToString},
                             {"I26", N26.ToString},
                             {"I30", N30.ToString},
                             {"I35", N35.ToString},
                             {"I40", N40.ToString},
                             {"I45", N45.ToString},
                             {"I46", N46.ToString},
                             {"I50", N50.ToString},
                             {"I55", N55.ToString},
                             {"I56", N56.ToString},
                             {"I70", n70.ToString},
                             {"VDIIND", N66}}


End Function

#End Region


#Region "Verdichter"
''' <summary>
''' A leaner variant using VDIINDEX_F650. It has no D or DN, and norm types 1 and 2 take A from an
''' eleven-entry table covering records 0 to 10.
''' </summary>
Private Function Vars_F650(ByVal V110 As Vdi100.VDI110, _
             ByVal ordercode As IOrderCodeBase) As Dictionary(Of String, String)

    Dim N16 As Integer
    Dim N20 As Integer
    Dim N25 As Integer
    Dim N26 As Integer
    Dim N30 As Integer
    Dim N35 As Integer
    Dim N40 As Integer
    Dim N45 As Integer
    Dim N46 As Integer
    Dim N50 As Integer
    Dim N55 As Integer
    Dim N56 As Integer

    Dim n70 As Integer = VDIINDEX_F650(V110, ordercode, "700")

    Dim N6 As Integer = VDIINDEX_F650(V110, ordercode, "710.01")

    Dim M As Double
    Dim J As Double = CDbl(V110(n70).V71001(N6).sArray(2))
    Dim L As Double
    Dim G1 As Double = CDbl(V110(n70).V71001(N6).sArray(3))
    Dim B As Double
    Dim A As Double
    Dim I As Double
    Dim L1 As Integer
    Dim L2 As Integer

    M = V110(n70).V730(N6).sArray(3)
    A = V110(n70).V730(N6).sArray(4)
    L1 = V110(n70).V730(N6).sArray(5)
    L = M - 41
    B = M - 6

    N20 = VDIINDEX_F650(V110, ordercode, "200")


    If N20 = 1 Or N20 = 2 Then
        ' Records share values in groups: records 1 and 2 give 26, 3 to 6 give 25, 7 and 8 give
        ' 28, and 9 and 10 give 30.
        Dim Stx() As Double = {0, 26, 26, 25, 25, 25, 25, 28, 28, 30, 30}
        L1 = 0
        L2 = 0
        A = Stx(n70)
        I = 0
    End If


    If N20 = 5 Then
        L1 = 100
        L2 = 100
        A = 32
        I = 16
    End If
    If N20 = 6 Then
        L1 = 100
        L2 = 100
        A = 36
        I = 18
    End If

    ' Norm type 7 with M = 86 gives B = 80, L1 = 80 / 40 = 2, and L2 = 75 / 13.86 ≈ 5.41, stored
    ' as 5.
    If N20 = 7 Then
        L1 = B / 40
        L2 = (B - 5) / 13.86
        A = 0
        I = 0
    End If

    ' The colours are the raw "400" and "450" answers of VDIINDEX_F650.
    N40 = VDIINDEX_F650(V110, ordercode, "400")

    N45 = VDIINDEX_F650(V110, ordercode, "450")

    Dim Farbe1 = N40
    Dim Farbe2 = N45

    ' VDI Index wird generiert 
    Dim N66 = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", _
                                        If(N16 > 0, N16.ToString("000"), "???"), _
                                        If(N20 > 0, N20.ToString("000"), "???"), _
                                        If(N25 > 0, N25.ToString("000"), "???"), _
                                        If(N26 > 0, N26.ToString("000"), "???"), _
                                        If(N30 > 0, N30.ToString("000"), "???"), _
                                      If(N35 > 0, N35.ToString("000"), "???"), _
                                      If(N46 > 0, N46.ToString("000"), "???"))


    Return New Dictionary(Of String, String) _
                       From {{"M", M.ToString},
                             {"J", J.ToString},
                             {"L", L.ToString},
                             {"G1", G1.ToString},
                             {"B", B.ToString},
                             {"A", A.ToString},
                             {"I", I.ToString},
                             {"L1", L1.ToString},
                             {"L2", L2.ToString},
                             {"FARBE1", Farbe1.ToString},
                             {"FARBE2", Farbe2.ToString},
                             {"I16", N16.ToString},
                             {"I20", N20.ToString},
                             {"I25", N25.ToString},
                             {"I26", N26.ToString},
                             {"I30", N30.ToString},
                             {"I35", N35.ToString},
                             {"I40", N40.ToString},
                             {"I45", N45.ToString},
                             {"I46", N46.ToString},
                             {"I50", N50.ToString},
                             {"I55", N55.ToString},
                             {"I56", N56.ToString},
                             {"I70", n70.ToString},
                             {"VDIIND", N66}}


End Function

#End Region

#Region "Accumulator Liquid-Ring Compressor"

''' <summary>
''' Maps a record type to an integer index for the order code. Any record type without a branch
''' body, or whose search finds nothing, leaves the default -1.
''' </summary>
Private Function VDIINDEX_F660(ByVal V110 As Vdi100.VDI110, _
    ByVal ordercode As IOrderCodeBase, ByVal Satzart As String) As Integer


    ' Diese Funktion ermittelt den "VDI-Datenindex" zum übergebenen Ordercode
    ' Es wird das jeweils erste passenden Szenario geliefert, da Abweichungen in Folgemaßzeichnungen direkt als Verzweigung abgehandelt werden!

    Dim tn As Integer = -1 ' Return Value default


    ' The loop always leaves through the Exit Do after one pass, so each call evaluates exactly
    ' one Select branch.
    Do

        Select Case Satzart

            Case "160"

            ' Array.IndexOf compares elements with plain string equality, so lower-case or padded
            ' parts give -1, and an empty part gives 0.
            Case "200"
                ' Normentyp

                tn = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.NennGrose))

            Case "250"
                ' Vortrieb

            Case "260"
                ' Koppelung

            Case "300"

            Case "350" ' Aufspannung

            Case "360"
                ' Betriebspunkt / Betriebspunkte
                ' Satzart für Aufgang / gleiches Makro für mehrere Maßzeichnungen

            Case "400"
                ' Fixed answer regardless of the order code; the Vars_ methods use it directly as
                ' a colour value.
                tn = 2
                ' Fettfrei ?

            Case "450"
                tn = 2
                ' Abdeckung ?

            Case "460"
                ' Trocknung

            Case "700"

                ' Fall die Vollständigkeit der Ordercode-Part im Gesamtkontext der V700-Einträge geprüft werden muss!!

                Dim sSuchtext As String = String.Format("{0}0-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.oPart45))

                ' The search text built above puts a literal 0 after the series, so series "AB"
                ' with part "12" gives "AB0-12". VDIINDEX_F655 and VDIINDEX_F654 omit that 0.
                Dim V700 As Vdi100.VDI700 = Nothing

                ' Suche nach passenden Index der V700 
                If V110.V700.Any(Function(r1) r1.s3 Is Nothing AndAlso r1.s3Ubench = sSuchtext) Then
                    ' Only entries with no s3 value are candidates, and the match is on s3Ubench;
                    ' the first such entry in list order wins.
                    V700 = V110.V700.FirstOrDefault(Function(r2) r2.s3 Is Nothing AndAlso r2.s3Ubench = sSuchtext)
                End If

                ' Without a match, V700 stays Nothing and tn keeps -1.
                If Not V700 Is Nothing Then

                    ' Passender V700-Index wurde gefunden.
                    tn = V700.Index

                End If

            ' This branch needs the record index, so it calls this function again with "700".
            Case "710.01"

                ' Dastellungsausschnitt

                Dim n70 As Integer = VDIINDEX_F660(V110, ordercode, "700")

                ' The Aufspann part's position in the list picks a section label by 1-based
                ' position: "1" gives "123", "3" "148", "4" "158", "6" "198", "8" "248" and "9"
                ' "298". An empty or unlisted part gives position 0 or -1, for which no label
                ' exists.
                Dim sAusschnitt As String = CStr(VBLang.Choose(Array.IndexOf({"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.Aufspann)),
                                                 "123", "148", "158", "198", "248", "298"))

                Dim V71001 As Vdi100.VDI71001 = Nothing

                ' Suche nach Index des V71001 
                If V110(n70).V71001.Any(Function(r4) r4.sArray(0) = sAusschnitt AndAlso r4.sArray(1) = sAusschnitt) Then
                    ' A row qualifies when both of its first two columns equal the label and its
                    ' third column is non-empty. If rows match the label but all have an empty
                    ' third column, V71001 stays Nothing and tn stays -1.
                    V71001 = V110(n70).V71001.FirstOrDefault(Function(r4) r4.sArray(0) = sAusschnitt AndAlso r4.sArray(1) = sAusschnitt AndAlso r4.sArray(2) <> "")
                End If

                If Not V71001 Is Nothing Then

                    tn = V71001.Index

                End If

            Case Else

        End Select

        ' Neue Hauptzeichnungen können hier eingebaut bzw. abgefangen und geprüft werden!!!
        Exit Do

    Loop

    ' Assigning to the function name sets the return value, which stays -1 unless a branch changed
    ' tn.
    VDIINDEX_F660 = tn

End Function


#End Region

#Region "Entstaubungsanlage"
''' <summary>
''' Same record-type mapping as VDIINDEX_F660 with two differences. The "700" search text has no 0
''' after the series and is matched against s3, and "710.01" always answers 1.
''' </summary>
Private Function VDIINDEX_F655(ByVal V110 As Vdi100.VDI110, _
        ByVal ordercode As IOrderCodeBase, ByVal Satzart As String) As Integer


    ' Diese Funktion ermittelt den "VDI-Datenindex" zum übergebenen Ordercode
    ' Es wird das jeweils erste passenden Szenario geliefert, da Abweichungen in Folgemaßzeichnungen direkt als Verzweigung abgehandelt werden!

    Dim tn As Integer = -1 ' Return Value default

    Do

        Select Case Satzart

            Case "160"

            Case "200"
                ' Normentyp

                tn = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.NennGrose))

            Case "250"
                ' Vortrieb

            Case "260"
                ' Koppelung

            Case "300"

            Case "350" ' Aufspannung

            Case "360"
                ' Betriebspunkt / Betriebspunkte
                ' Satzart für Aufgang / gleiches Makro für mehrere Maßzeichnungen

            Case "400"
                tn = 2
                ' Fettfrei ?

            Case "450"
                tn = 2
                ' Abdeckung ?

            Case "460"
                ' Trocknung

            Case "700"

                ' Fall die Vollständigkeit der Ordercode-Part im Gesamtkontext der V700-Einträge geprüft werden muss!!

                Dim sSuchtext As String = String.Format("{0}-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.oPart45))

                Dim V700 As Vdi100.VDI700 = Nothing

                ' Suche nach passenden Index der V700
                If V110.V700.Any(Function(r1) r1.s3 = sSuchtext) Then
                    ' First throws InvalidOperationException when some entry matches s3 but none
                    ' also has s4 empty or equal to the search text. With no s3 match at all, the
                    ' If skips the call and tn stays -1.
                    V700 = V110.V700.First(Function(r2) r2.s3 = sSuchtext AndAlso (r2.s4 = String.Empty OrElse r2.s4 = sSuchtext))
                End If

                If Not V700 Is Nothing Then

                    ' Passender V700-Index wurde gefunden.
                    tn = V700.Index

                End If

            ' Every order code gets row 1; no order-code part influences the section here.
            Case "710.01"

                ' Dastellungsausschnitt

                tn = 1

            Case Else

        End Select

        ' Neue Hauptzeichnungen können hier eingebaut bzw. abgefangen und geprüft werden!!!
        Exit Do

    Loop

    ' Returns the index chosen by the single branch evaluated, or -1.
    VDIINDEX_F655 = tn

End Function


#End Region

#Region "Systemdrosel"
''' <summary>
''' Like VDIINDEX_F655, except that the V700 search uses FirstOrDefault, so an s3 match without a
''' fitting s4 yields -1 rather than an exception.
''' </summary>
Private Function VDIINDEX_F654(ByVal V110 As Vdi100.VDI110, _
        ByVal ordercode As IOrderCodeBase, ByVal Satzart As String) As Integer


    ' Diese Funktion ermittelt den "VDI-Datenindex" zum übergebenen Ordercode
    ' Es wird das jeweils erste passenden Szenario geliefert, da Abweichungen in Folgemaßzeichnungen direkt als Verzweigung abgehandelt werden!

    Dim tn As Integer = -1 ' Return Value default

    Do

        Select Case Satzart

            Case "160"

            Case "200"
                ' Normentyp

                tn = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.NennGrose))

            Case "250"
                ' Vortrieb

            Case "260"
                ' Koppelung

            Case "300"

            Case "350" ' Aufspannung

            Case "360"
                ' Betriebspunkt / Betriebspunkte
                ' Satzart für Aufgang / gleiches Makro für mehrere Maßzeichnungen

            Case "400"
                tn = 2
                ' Fettfrei ?

            Case "450"
                tn = 2
                ' Abdeckung ?

            Case "460"
                ' Trocknung

            Case "700"

                ' Fall die Vollständigkeit der Ordercode-Part im Gesamtkontext der V700-Einträge geprüft werden muss!!

                Dim sSuchtext As String = String.Format("{0}-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.oPart45))

                Dim V700 As Vdi100.VDI700 = Nothing

                ' Suche nach passenden Index der V700 
                If V110.V700.Any(Function(r1) r1.s3 = sSuchtext) Then
                    ' Example: series "AB" with part "12" searches for "AB-12". An entry with s3
                    ' "AB-12" and s4 empty or "AB-12" qualifies, and the first one in list order
                    ' is taken.
                    V700 = V110.V700.FirstOrDefault(Function(r2) r2.s3 = sSuchtext AndAlso (r2.s4 = String.Empty OrElse r2.s4 = sSuchtext))
                End If

                If Not V700 Is Nothing Then

                    ' Passender V700-Index wurde gefunden.
                    tn = V700.Index

                End If

            ' Always row 1, which Vars_F654 uses for both its V71001 and V730 reads.
            Case "710.01"

                ' Dastellungsausschnitt

                tn = 1

            Case Else

        End Select

        ' Neue Hauptzeichnungen können hier eingebaut bzw. abgefangen und geprüft werden!!!
        Exit Do

    Loop

    ' Returns the index from the single branch evaluated, or -1 when none applied.
    VDIINDEX_F654 = tn

End Function

#End Region
End Class
