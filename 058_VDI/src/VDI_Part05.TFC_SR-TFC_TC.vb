' Turns an order code into a string-valued table of geometry variables, once for Vars_TFC_SR and
' once for Vars_TFC_TC. Each function first asks an index resolver for the size row ("700"), the
' type code ("200") and fixed detail and colour rows. It then reads dimensions from the shared
' V110 tables at those rows, derives further lengths from them and overrides some values per type
' code. The SR resolver reads chosen options through the adapter's NewOrdercode, so the ordercode
' passed in must be an OrdercodeAdapter or the DirectCast throws. Both functions return Nothing
' instead of a partial table when a required index is missing.
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Builds the geometry variable table for the SR family. Returns Nothing when the size record
    ''' (700) or the type record (200) cannot be resolved.
    ''' </summary>
    Private Function Vars_TFC_SR(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' Only R, X, Y and VDIIND are ever assigned here; the other index slots stay 0 and are
        ' passed as zeros to CopyIndexToString and CopyIndexToDic.
        Dim G As Integer, R As Integer, _
            S As Integer, T As Integer, _
            U As Integer, V As Integer, _
            W As Integer, X As Integer, _
            Y As Integer, Z As Integer, _
            K As Integer, N As Integer, _
            P As Integer, VDIIND As Integer

        ' The size row is resolved first because every V110 lookup below is indexed by it; -1
        ' means no V700 entry matched the selected options.
        VDIIND = VDIINDEX_TFC_SR(ordercode, "700")
        If VDIIND = -1 Then Return Nothing
        ' R is the type code, 1 to 7 or -1; a -1 is caught later by the R < 1 test, after the
        ' table reads, not here.
        R = VDIINDEX_TFC_SR(ordercode, "200")

        Dim M As Double, J As Double, L As Double, _
            G1 As Double, B As Double, A As Double, _
            i As Double, L1 As Integer, L2 As Integer, _
            FARBE1 As Integer, FARBE2 As Integer, VDIINDEX As String

        ' The index string is built now, while X and Y are still 0, so it carries only R and the
        ' size row; the later X and Y values reach only the dictionary.
        VDIINDEX = CopyIndexToString(G, R, S, T, U, V, W, X, Y, Z, K, N, P, VDIIND, 0)

        ' The resolver returns 1 for "710.01" whatever the order code, so V71001 and V730 are both
        ' read at row 1.
        Dim INDEX As Integer = VDIINDEX_TFC_SR(ordercode, "710.01")

        J = V110(VDIIND).V71001(INDEX).sArray(2)

        ' G1 is part 1's option-2 presentation, the same value the size lookup compares with 299,
        ' 373, 294 or 366; CDbl throws if it is not numeric.
        G1 = CDbl(DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation)

        M = V110(VDIIND).V730(INDEX).sArray(3)
        A = V110(VDIIND).V730(INDEX).sArray(4)
        L1 = V110(VDIIND).V730(INDEX).sArray(5)

        ' Derived lengths: with M = 100, L = 59 and B = 94; B also feeds the TK case below.
        L = M - 41
        B = M - 6

        ' A negative type code skips all overrides and returns Nothing; -1 is the only negative
        ' value the resolver produces.
        If Not R < 1 Then
            ' Type codes 1 and 2 clear both L values and take A from a per-size table instead of
            ' V730; codes 3 and 4 keep the values read above.
            If R = 1 Or R = 2 Then ' T Or PT
                Dim B1 As Double()

                ' Indexed by the size row, with slot 0 as filler: row 1 gives 26 and row 9 gives
                ' 30; a size row above 10 throws IndexOutOfRangeException.
                B1 = {0 _
                    , 26, 26, 25, 25, 25, 25 _
                    , 28, 28 _
                    , 30, 30 _
                    }

                L1 = 0
                L2 = 0

                A = B1(VDIIND)

                i = 0
            End If

            ' The two delta types use fixed values whatever the size.
            If R = 5 Then    ' V-DELTA
                L1 = 100
                L2 = 100
                A = 32
                i = 16
            End If

            If R = 6 Then   ' V-DELTAW
                L1 = 100
                L2 = 100
                A = 36
                i = 18
            End If

            ' L1 and L2 are Integer, so these quotients are rounded on assignment: with B = 94, 94
            ' / 40 = 2.35 becomes 2 and 89 / 13.86 ≈ 6.42 becomes 6.
            If R = 7 Then   ' TK
                L1 = B / 40
                L2 = (B - 5) / 13.86
                A = 0
                i = 0
            End If

            ' The resolver returns 2 for both "400" and "450", so X, Y, FARBE1 and FARBE2 are
            ' always 2.
            X = VDIINDEX_TFC_SR(ordercode, "400")
            Y = VDIINDEX_TFC_SR(ordercode, "450")

            FARBE1 = X
            FARBE2 = Y

            Dim DICT As Dictionary(Of String, String)

            ' Unlike the index string above, the dictionary is built after X and Y are set, so it
            ' receives them as 2.
            DICT = CopyIndexToDic(G, R, S, T, U, V, W, X, Y, Z, K, N, P, VDIIND, 0)

            ' Dictionary.Add throws if CopyIndexToDic already holds one of these keys. Double
            ' values are formatted with the current culture, so the decimal separator follows the
            ' machine settings.
            DICT.Add("M", M.ToString)
            DICT.Add("J", J.ToString)
            DICT.Add("L", L.ToString)
            DICT.Add("G1", G1.ToString)
            DICT.Add("B", B.ToString)
            DICT.Add("A", A.ToString)
            DICT.Add("I", i.ToString)
            DICT.Add("L1", L1.ToString)
            DICT.Add("L2", L2.ToString)
            DICT.Add("FARBE1", FARBE1.ToString)
            DICT.Add("FARBE2", FARBE2.ToString)
            DICT.Add("VDIIND", VDIINDEX)

            Return DICT
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Maps a record number (Satzart) to an index taken from the order code. Record numbers either
    ''' return a constant or a value computed from one option; unlisted or unmatched cases end with
    ''' -1. The body runs once, because NOCHMAL is set True at the top of every pass and the loop
    ''' only repeats while it is False.
    ''' </summary>
    Private Function VDIINDEX_TFC_SR(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim INDEX As Integer

        INDEX = -1

        Dim ONWS As String = String.Empty, UT1 As String = String.Empty, UT2 As String = String.Empty

        Dim NOCHMAL = True

        Do

            NOCHMAL = True

            Select Case Satzart

                Case "160"

                    ' Part 31 "0" gives 1 and "D" gives 2; any other value leaves -1.
                    Select Case ordercode.Part(31)
                        Case "0"                ' FT
                            Return 1

                        Case "D"                ' DFT
                            Return 2

                    End Select

                Case "200"

                    ' ONWS is part 0's option-2 presentation, the same option that the "700" case
                    ' reads as BGR.
                    ONWS = CStr(DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation)

                    Select Case ONWS
                        Case "ADLQ"                 ' ADLQ
                            Return 1
                        Case "DLQ"                 ' DLQ
                            Return 2
                        Case "FD"                 ' FD
                            Return 3
                        ' VB Select Case does not fall through: TDF, FDF and DLQF match here but
                        ' run nothing, so they end with -1 just like PCD; only VDW reaches the
                        ' nested lookup.
                        Case "TDF"                  ' TDF
                        Case "FDF"                  ' FDF
                        Case "DLQF"                 ' DLQF
                        Case "VDW"                 ' VDW

                            Dim Value As String

                            Value = CStr(DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)

                            ' Only 400x16, 625x48 and 680x54 produce a type code (4, 5 and 6); the
                            ' other listed sizes, and any unlisted one, leave -1.
                            Select Case Value
                                ' VDW
                                Case "400x16"
                                    Return 4

                                Case "500x24"
                                Case "600x24"
                                Case "625x24"

                                Case "625x48"
                                    Return 5

                                Case "625x54"
                                Case "680x24"

                                Case "680x54"
                                    Return 6

                            End Select

                        Case "DLQL"
                            Return 7

                        Case "PCD"

                    End Select

                Case "250"

                Case "260"

                Case "300"

                    ' Position of part 1's option 1 in this list: "4" gives 3, "9" gives 6, an
                    ' empty presentation gives 0, and a value that is not listed gives -1.
                    Return Array.IndexOf(New String() {"", "1", "3", "4", "6", "8", "9"}, DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)

                Case "350"

                Case "360"

                Case "400"
                    Return 2
                Case "450"
                    Return 2

                Case "460"

                Case "700"

                    ' Lookup key template; {0} is replaced by a letter chosen from the size (V400)
                    ' and the option-2 value (V200). If no pair below matches, the template stays
                    ' unformatted and is searched as it is.
                    Dim NWS As String = "F650-{0}"

                    Dim V400 As String
                    V400 = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                    Dim V450 As String
                    V450 = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation
                    Dim V200 As String
                    V200 = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation

                    Dim BGR As String
                    BGR = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation

                    ' For VDW the size values carry a suffix such as "400x16", while for every
                    ' other type they are bare numbers such as "400", so the letter table is
                    ' written twice.
                    If BGR = "VDW" Then

                        ' Example: V400 = "500x24" and V200 = "366" satisfy the fourth pair, and
                        ' the matching If below yields "F650-Q".
                        Select Case ((V400 = "400x16") And (V200 = "299")) _
                        Or ((V400 = "400x16") And (V200 = "373")) _
                        Or ((V400 = "500x24") And (V200 = "294")) _
                        Or ((V400 = "500x24") And (V200 = "366")) _
                        Or ((V400 = "600x24") And (V200 = "294")) _
                        Or ((V400 = "600x24") And (V200 = "366"))

                            Case True

                                If V400 = "400x16" And V200 = "299" Then NWS = String.Format(NWS, "M")
                                If V400 = "400x16" And V200 = "373" Then NWS = String.Format(NWS, "N")
                                If V400 = "500x24" And V200 = "294" Then NWS = String.Format(NWS, "P")
                                If V400 = "500x24" And V200 = "366" Then NWS = String.Format(NWS, "Q")
                                If V400 = "600x24" And V200 = "294" Then NWS = String.Format(NWS, "C")
                                If V400 = "600x24" And V200 = "366" Then NWS = String.Format(NWS, "K")

                            Case Else

                                Select Case ((V400 = "625x24")) _
                                Or ((V400 = "625x48"))

                                    Case True
                                        ' CInt throws InvalidCastException when V200 is not
                                        ' numeric; values other than 299 and 373 leave the
                                        ' template unformatted.
                                        Select Case CInt(V200)

                                            Case 299
                                                NWS = String.Format(NWS, "D")

                                            Case 373
                                                NWS = String.Format(NWS, "L")

                                        End Select

                                    Case Else

                                        Select Case ((V400 = "680x24")) _
                                        Or ((V400 = "680x54"))
                                            Case True
                                                ' Only 294 and 366 give a letter here; any other
                                                ' number leaves the template unformatted.
                                                Select Case CInt(V200)
                                                    Case 294
                                                        NWS = String.Format(NWS, "E")
                                                    Case 366
                                                        NWS = String.Format(NWS, "F")

                                                End Select

                                        End Select

                                End Select

                        End Select

                    Else

                        Select Case ((V400 = "400") And (V200 = "299")) _
                        Or ((V400 = "400") And (V200 = "373")) _
                        Or ((V400 = "500") And (V200 = "294")) _
                        Or ((V400 = "500") And (V200 = "366")) _
                        Or ((V400 = "600") And (V200 = "294")) _
                        Or ((V400 = "600") And (V200 = "366"))

                            Case True

                                If V400 = "400" And V200 = "299" Then NWS = String.Format(NWS, "M")
                                If V400 = "400" And V200 = "373" Then NWS = String.Format(NWS, "N")
                                If V400 = "500" And V200 = "294" Then NWS = String.Format(NWS, "P")
                                If V400 = "500" And V200 = "366" Then NWS = String.Format(NWS, "Q")
                                If V400 = "600" And V200 = "294" Then NWS = String.Format(NWS, "C")
                                If V400 = "600" And V200 = "366" Then NWS = String.Format(NWS, "K")

                            Case Else

                                ' Outside VDW, "625" and "625x48" share the letters D and L, and
                                ' the 680 branch accepts only the bare "680".
                                Select Case ((V400 = "625")) _
                                Or ((V400 = "625x48"))

                                    Case True
                                        Select Case CInt(V200)

                                            Case 299
                                                NWS = String.Format(NWS, "D")

                                            Case 373
                                                NWS = String.Format(NWS, "L")

                                        End Select

                                    Case Else

                                        Select Case ((V400 = "680"))
                                            Case True
                                                Select Case CInt(V200)
                                                    Case 294
                                                        NWS = String.Format(NWS, "E")
                                                    Case 366
                                                        NWS = String.Format(NWS, "F")

                                                End Select

                                        End Select

                                End Select

                        End Select

                    End If

                    ' The key is searched in V110.V700. If several entries share the key, the
                    ' first one wins.
                    Dim v As VDI100.VDI700 = Nothing

                    If V110.V700.Any(Function(item) item.NWS = NWS) Then

                        v = V110.V700.First(Function(item) item.NWS = NWS)

                    End If

                    ' A key that is not found leaves v as Nothing, so control leaves the Select
                    ' and -1 is returned.
                    If Not VBLang.IsNothing(v) Then
                        Return v.Index
                    End If

                Case "710.01"
                    Return 1
            End Select
        Loop While NOCHMAL = False

        Return INDEX
    End Function

    ''' <summary>
    ''' Builds the same table as Vars_TFC_SR using its own resolver, adds a D/DN pair from V71001
    ''' column 16, and always reads V730 at row 1. INDEX is checked before any table read, but the
    ''' type code is resolved only after those reads.
    ''' </summary>
    Private Function Vars_TFC_TC(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim G As Integer, R As Integer, _
            S As Integer, T As Integer, _
            U As Integer, V As Integer, _
            W As Integer, X As Integer, _
            Y As Integer, Z As Integer, _
            K As Integer, N As Integer, _
            P As Integer, VDIIND As Integer

        VDIIND = VDIINDEX_TFC_TC(ordercode, "700")

        Dim M As Double, J As Double, L As Double, _
            G1 As Double, D As Double, DN As Double, _
            B As Double, A As Double, i As Double, _
            L1 As Integer, L2 As Integer, FARBE1 As Integer, _
            FARBE2 As Integer, VDIINDEX As String

        ' R is still 0 at this point, so the index string carries only the size row.
        VDIINDEX = CopyIndexToString(G, R, S, T, U, V, W, X, Y, Z, K, N, P, VDIIND, 0)

        Dim INDEX As Integer = VDIINDEX_TFC_TC(ordercode, "710.01")

        ' An INDEX below 1 stops the function before any V110 row is read.
        If INDEX < 1 Then Return Nothing

        J = V110(VDIIND).V71001(INDEX).sArray(2)

        ' CInt rounds the option value to a whole number before it is stored in the Double G1,
        ' whereas the SR path keeps any fraction.
        G1 = CInt(DirectCast(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation)

        D = V110(VDIIND).V71001(INDEX).sArray(16)

        M = V110(VDIIND).V730(1).sArray(3)
        A = V110(VDIIND).V730(1).sArray(4)
        L1 = V110(VDIIND).V730(1).sArray(5)

        L = M - 41

        B = M - 6
        ' DN is two more than D: D = 20 gives DN = 22.
        DN = D + 2

        R = VDIINDEX_TFC_TC(ordercode, "200")
        If R = -1 Then Return Nothing

        ' This depends on the size row, not the type code: size row 1 gives A = B1(1) = 26 and
        ' clears L1, L2 and i. The R cases that follow can still override these values.
        If VDIIND = 1 Then
            Dim B1 As Double()

            B1 = {0 _
                , 26 _
                , 25, 25 _
                , 28 _
                , 30}

            L1 = 0
            L2 = 0
            A = B1(VDIIND)
            i = 0
        End If

        If R = 5 Then    ' V-DELTA
            L1 = 100
            L2 = 100
            A = 32
            i = 16
        End If

        If R = 6 Then   ' V-DELTAW
            L1 = 100
            L2 = 100
            A = 36
            i = 18
        End If

        If R = 7 Then   ' TK
            L1 = B / 40
            L2 = (B - 5) / 13.86
            A = 0
            i = 0
        End If

        ' FARBE1 and FARBE2 copy whatever this resolver returns for "400" and "450".
        X = VDIINDEX_TFC_TC(ordercode, "400")
        Y = VDIINDEX_TFC_TC(ordercode, "450")

        FARBE1 = X
        FARBE2 = Y

        Dim DICT As Dictionary(Of String, String)

        ' R, X and Y are all set before the dictionary is built, so it carries the resolved type
        ' code.
        DICT = CopyIndexToDic(G, R, S, T, U, V, W, X, Y, Z, K, N, P, VDIIND, 0)

        DICT.Add("M", M.ToString)
        DICT.Add("J", J.ToString)
        DICT.Add("L", L.ToString)
        DICT.Add("G1", G1.ToString)
        DICT.Add("D", D.ToString)
        DICT.Add("DN", DN.ToString)
        DICT.Add("B", B.ToString)
        DICT.Add("A", A.ToString)
        DICT.Add("I", i.ToString)
        DICT.Add("L1", L1.ToString)
        DICT.Add("L2", L2.ToString)
        DICT.Add("FARBE1", FARBE1.ToString)
        DICT.Add("FARBE2", FARBE2.ToString)
        DICT.Add("VDIIND", VDIINDEX)

        Return DICT

    End Function

End Class
