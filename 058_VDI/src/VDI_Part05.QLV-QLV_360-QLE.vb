' Builds the string-keyed variable sets for two interior lining variants from an order code, and
' holds the index lookups these builds and a third variant rely on. Each Vars_ method first asks
' its VDIINDEX_ helper for one index per record type. The helper turns selected part and option
' presentations of the order code into a Like pattern and returns the Index of the matching tag in
' the V110 tables. The indices are passed to CopyIndexToString and CopyIndexToDic, then values
' derived from VdiRWert, inline tables and index combinations are added under fixed keys. Lookups
' that depend on another record type (350 and 360 on 300, 450 on 400) call the helper recursively,
' so callers need not order them. A lookup that uses Single and matches no tag or several tags
' throws, and the exception reaches the caller of the Vars_ method.
Imports CYSADEX.Core.Model.IOC
Imports VDI100

Partial Public Class VDI_Part05
    Inherits VDI
    ''' <summary>
    ''' Collects the QLV indices and seeds the dictionary from them, then adds fifteen derived
    ''' values plus the index string. The table values depend on the 200 and 700 indices, and the
    ''' flags O, U, ME, LI and WB depend on the 160, 300, 350 and 360 indices. The two FARBE values
    ''' depend on the 400 and 450 indices.
    ''' </summary>
    Private Function Vars_QLV(ByVal orderCode As IOrderCode) As Dictionary(Of String, String)     'Vars Innenraumverkleidung (QLV)

        ' Each lookup runs on its own, so the 300 lookup is repeated inside the 350 and 360
        ' lookups. A throw from any of them ends this method before the dictionary exists.
        Dim QLV_160_index As Integer = VDIINDEX_QLV(orderCode, "160")
        Dim QLV_200_index As Integer = VDIINDEX_QLV(orderCode, "200")
        Dim QLV_300_index As Integer
        Dim QLV_350_index As Integer

        Dim QLV_300_index_tmp As Integer = VDIINDEX_QLV(orderCode, "300")
        Dim QLV_350_index_tmp As Integer = VDIINDEX_QLV(orderCode, "350")
        Dim QLV_360_index_tmp As Integer = VDIINDEX_QLV(orderCode, "360")
        Dim QLV_400_index_tmp As Integer = VDIINDEX_QLV(orderCode, "400")
        Dim QLV_450_index_tmp As Integer = VDIINDEX_QLV(orderCode, "450")

        Dim QLV_460_index As Integer
        Dim QLV_460_Sitzanzahl_index As Integer
        Dim QLV_460_Sitz_1_index As Integer
        Dim QLV_460_Sitz_2_index As Integer
        Dim QLV_700_index_tmp As Integer = VDIINDEX_QLV(orderCode, "700")
        ' Both calls get the same fifteen arguments in the same order. The six locals declared
        ' without a lookup reach them as Integer's default 0, and the last argument is a literal
        ' 0.
        Dim QLV_INDEX_tmp As String = CopyIndexToString(QLV_160_index, QLV_200_index, QLV_300_index, QLV_350_index, QLV_300_index_tmp, QLV_350_index_tmp, QLV_360_index_tmp, QLV_400_index_tmp, QLV_450_index_tmp, QLV_460_index, QLV_460_Sitzanzahl_index, QLV_460_Sitz_1_index, QLV_460_Sitz_2_index, QLV_700_index_tmp, 0)
        Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(QLV_160_index, QLV_200_index, QLV_300_index, QLV_350_index, QLV_300_index_tmp, QLV_350_index_tmp, QLV_360_index_tmp, QLV_400_index_tmp, QLV_450_index_tmp, QLV_460_index, QLV_460_Sitzanzahl_index, QLV_460_Sitz_1_index, QLV_460_Sitz_2_index, QLV_700_index_tmp, 0)
        Dim QLV_171(156) As Double
        Dim QLV_173, QLV_171_dummy, QLV_171_B, TF_174, TF_173, QLV_171_78, QLV_171_104, QLV_171_130 As Double
        Dim QLV_781_13, QLV_781_8, QLV_701, QLV_702, QLV_781_15, QLV_172_x, QLV_172_y As Integer
        Dim QLV_172(42) As Integer

        ' H is taken from VdiRWert with third argument 7 for every 200 index. The table-driven
        ' values below stay 0 unless the 200 index is 1 or 2.
        TF_173 = VdiRWert("700", QLV_700_index_tmp, 7) 'Innenraumhöhe
        ' With 200 index 1 the first block goes to BT and B stays 0; with index 2 (below) it goes
        ' to B and BT stays 0. The two tables differ only in that first block, so D, A, N2, W and
        ' Z come out the same for either index.
        If QLV_200_index = 1 Then
            ' Six blocks of 26 values. Each block starts at 0, 26, 52, 78, 104 and 130, and the
            ' 700 index less one is added to each start. Index 3 reads elements 2, 28, 54, 80, 106
            ' and 132, giving 350, 248, 160, 165, 120 and 235. The array holds 156 entries, so the
            ' index must stay within 0 to 26, or a read throws IndexOutOfRangeException.
            Dim VDI_LLInt As Double() = {
                250, 295, 350, 250, 295, 350, 420, 250, 295, 350, 420, 510, 250,
                295, 350, 420, 510, 615, 420, 510, 615, 750, 510, 615, 750, 750,
                158, 198, 248, 158, 198, 248, 313, 158, 198, 248, 313, 398, 158,
                198, 248, 313, 398, 498, 313, 398, 498, 628, 398, 498, 628, 628,
                115, 135, 160, 115, 135, 160, 193, 115, 135, 160, 193, 235, 115,
                135, 160, 193, 235, 285, 193, 235, 285, 350, 235, 285, 350, 350,
                120, 140, 165, 120, 140, 165, 197.5, 120, 140, 165, 197.5, 240, 120,
                140, 165, 197.5, 240, 290, 197.5, 240, 290, 355, 240, 290, 355, 355,
                82, 99, 120, 82, 99, 120, 147, 82, 99, 120, 147, 182, 82,
                99, 120, 147, 182, 223, 147, 182, 223, 277, 182, 223, 277, 277,
                161, 194, 235, 161, 194, 235, 286, 161, 194, 235, 286, 351, 161,
                194, 235, 286, 351, 427, 286, 351, 427, 524, 351, 427, 524, 524
            }
            ' A 700 index of 0 is read as the first column. This runs after the Copy calls, so the
            ' seeded dictionary keeps the 0.
            If QLV_700_index_tmp = 0 Then
                QLV_700_index_tmp = 1
            End If
            QLV_171_dummy = VDI_LLInt(QLV_700_index_tmp - 1)
            TF_174 = VDI_LLInt(QLV_700_index_tmp - 1 + 26)
            QLV_173 = VDI_LLInt(QLV_700_index_tmp - 1 + 52)
            QLV_171_78 = VDI_LLInt(QLV_700_index_tmp - 1 + 78)
            QLV_171_104 = VDI_LLInt(QLV_700_index_tmp - 1 + 104)
            QLV_171_130 = VDI_LLInt(QLV_700_index_tmp - 1 + 130)
        End If
        If QLV_200_index = 2 Then
            ' Same layout as the table above. Example: 700 index 5 reads element 4, giving B =
            ' 280, element 30, giving D = 198, element 56, giving A = 135, and element 82, giving
            ' N2 = 140.
            Dim VDI_LLInt As Double() = {
                240, 280, 330, 240, 280, 330, 395, 240, 280, 330, 395, 480, 240,
                280, 330, 395, 480, 580, 395, 480, 580, 710, 480, 580, 710, 710,
                158, 198, 248, 158, 198, 248, 313, 158, 198, 248, 313, 398, 158,
                198, 248, 313, 398, 498, 313, 398, 498, 628, 398, 498, 628, 628,
                115, 135, 160, 115, 135, 160, 193, 115, 135, 160, 193, 235, 115,
                135, 160, 193, 235, 285, 193, 235, 285, 350, 235, 285, 350, 350,
                120, 140, 165, 120, 140, 165, 197.5, 120, 140, 165, 197.5, 240, 120,
                140, 165, 197.5, 240, 290, 197.5, 240, 290, 355, 240, 290, 355, 355,
                82, 99, 120, 82, 99, 120, 147, 82, 99, 120, 147, 182, 82,
                99, 120, 147, 182, 223, 147, 182, 223, 277, 182, 223, 277, 277,
                161, 194, 235, 161, 194, 235, 286, 161, 194, 235, 286, 351, 161,
                194, 235, 286, 351, 427, 286, 351, 427, 524, 351, 427, 524, 524
            }
            If QLV_700_index_tmp = 0 Then
                QLV_700_index_tmp = 1
            End If
            QLV_171_B = VDI_LLInt(QLV_700_index_tmp - 1)
            TF_174 = VDI_LLInt(QLV_700_index_tmp - 1 + 26)
            QLV_173 = VDI_LLInt(QLV_700_index_tmp - 1 + 52)
            QLV_171_78 = VDI_LLInt(QLV_700_index_tmp - 1 + 78)
            QLV_171_104 = VDI_LLInt(QLV_700_index_tmp - 1 + 104)
            QLV_171_130 = VDI_LLInt(QLV_700_index_tmp - 1 + 130)
        End If

        'Einstiegsart
        Select Case QLV_300_index_tmp
            ' A 300 index of 1 sets O and 2 sets U; any other value leaves both at 0.
            Case 1
                QLV_701 = 1
                QLV_702 = 0
            Case 2
                QLV_701 = 0
                QLV_702 = 1
        End Select
        ' WB is 0 for 160 index 1 and 1 for index 2. It is also 0 for any other index, since the
        ' local starts at 0.
        If QLV_160_index = 1 Then '1. Klasse
            QLV_781_15 = 0 ' "1" lesen
        ElseIf QLV_160_index = 2 Then
            QLV_781_15 = 1
        End If

        ' While the 300 index is 1 or 2, ME follows only the 350 index: 0 for 1, 1 for 2. Any
        ' other combination leaves ME at 0.
        If QLV_300_index_tmp = 1 AndAlso QLV_350_index_tmp = 1 Then 'einstieg links linksfahrer
            QLV_781_8 = 0 '"1" lesen
        ElseIf QLV_300_index_tmp = 1 AndAlso QLV_350_index_tmp = 2 Then 'einstieg links rechtsfahrer
            QLV_781_8 = 1 '"2" lesen
        ElseIf QLV_300_index_tmp = 2 AndAlso QLV_350_index_tmp = 1 Then 'einstieg rechts linksfahrer
            QLV_781_8 = 0 '"1" lesen
        ElseIf QLV_300_index_tmp = 2 AndAlso QLV_350_index_tmp = 2 Then 'einstieg rechts rechtsfahrer
            QLV_781_8 = 1 '"2" lesen
        End If

        ' LI is 1 whenever the 300 index is 2, whatever the 360 index. With 300 index 1 it is 0
        ' for 360 index 1 and 1 for 360 index 2. Any other 300 index leaves it at 0.
        If QLV_300_index_tmp = 1 AndAlso QLV_360_index_tmp = 1 Then 'QLV_360 =01
            QLV_781_13 = 0 '"1" lesen
        ElseIf QLV_300_index_tmp = 1 AndAlso QLV_360_index_tmp = 2 Then 'QLV_360 =02
            QLV_781_13 = 1 '"2" lesen
        ElseIf QLV_300_index_tmp = 2 Then 'QLV_360 =02
            QLV_781_13 = 1 '"2" lesen
        End If

        ' A 400 index of 1 gives a fixed pair, 2 reads the pair from a table by the 450 index, and
        ' 3 picks one of two fixed pairs. Any other index leaves both FARBE values at 0.
        Select Case QLV_400_index_tmp
            Case 1
                QLV_172_x = 227
                QLV_172_y = 459
            Case 2
                ' The literal replaces the 43-element array with one of 42 values. x is read at
                ' the 450 index less one and y 21 places further on, so the 450 index must lie
                ' between 1 and 21 or the y read throws IndexOutOfRangeException. Example: 450
                ' index 1 gives x = 165 and y = 223, and index 2 gives 175 and 397.
                QLV_172 = {
                        165, 175, 189, 220, 221, 222, 224, 225, 227, 229,
                        38, 65, 77, 99, 109, 111, 132, 164, 191, 201,
                        223, 397, 407, 421, 452, 453, 454, 456, 457, 459, 461,
                        270, 297, 309, 331, 341, 343, 364, 396, 423, 433,
                        455
                    }

                ' A 450 index of 0 is read as the first pair.
                If QLV_450_index_tmp = 0 Then
                    QLV_450_index_tmp = 1
                End If

                ' The lookup returns -1 when option 01 of part 05 is not P1 or no 450 code
                ' matches. That case falls back to the same pair as 400 index 1.
                If QLV_450_index_tmp = -1 Then
                    QLV_172_x = 227
                    QLV_172_y = 459
                Else
                    QLV_172_x = QLV_172(QLV_450_index_tmp - 1)
                    QLV_172_y = QLV_172(QLV_450_index_tmp + 21 - 1)
                End If
            Case 3
                ' Any 450 index other than 1 or 2, including -1, leaves both values at 0.
                If QLV_450_index_tmp = 1 Then
                    QLV_172_x = 26
                    QLV_172_y = 261

                ElseIf QLV_450_index_tmp = 2 Then
                    QLV_172_x = 1
                    QLV_172_y = 233
                End If
        End Select
        ' Dictionary.Add throws ArgumentException if CopyIndexToDic already put one of these keys
        ' in. Doubles are formatted with the current culture, so 197.5 may be written with a
        ' comma. BT and B are always both added, and each is "0" unless its 200 index branch ran.
        Dic.Add("A", QLV_173.ToString)
        Dic.Add("BT", QLV_171_dummy.ToString)
        Dic.Add("B", QLV_171_B.ToString)
        Dic.Add("D", TF_174.ToString)
        Dic.Add("H", TF_173.ToString)
        Dic.Add("N2", QLV_171_78.ToString)
        Dic.Add("W", QLV_171_104.ToString)
        Dic.Add("Z", QLV_171_130.ToString)
        Dic.Add("LI", QLV_781_13.ToString)
        Dic.Add("ME", QLV_781_8.ToString)
        Dic.Add("O", QLV_701.ToString)
        Dic.Add("U", QLV_702.ToString)
        Dic.Add("WB", QLV_781_15.ToString)
        Dic.Add("FARBERAL1", QLV_172_x.ToString)
        Dic.Add("FARBESCHATTIERUNG1", QLV_172_y.ToString)
        ' VDIIND holds the string built before the 0-to-1 changes of the 700 and 450 indices, so
        ' it can differ from the indices used for the values above.
        Dic.Add("VDIIND", QLV_INDEX_tmp)
        Return Dic
    End Function

    ''' <summary>
    ''' Builds the QLV_360 variable set with the same flag and FARBE rules as Vars_QLV, but takes
    ''' its indices from VDIINDEX_QLV_360, which reads the 400 and 450 options from part 04. BT, D
    ''' and H come straight from VdiRWert on the 700 record, and A from a fixed mapping of the 700
    ''' index, instead of from inline tables.
    ''' </summary>
    Private Function Vars_QLV_360(ByVal orderCode As IOrderCode) As Dictionary(Of String, String)   'Vars Innenraumverkleidung (QLV_360)

        ' VDIINDEX_QLV_360 returns -1 for record type 200, so this index is always -1 here and
        ' only reaches the two Copy calls.
        Dim QLV_160_index As Integer = VDIINDEX_QLV_360(orderCode, "160")
        Dim QLV_200_index As Integer = VDIINDEX_QLV_360(orderCode, "200")
        Dim QLV_300_index As Integer
        Dim QLV_350_index As Integer

        Dim QLV_300_index_tmp As Integer = VDIINDEX_QLV_360(orderCode, "300")
        Dim QLV_350_index_tmp As Integer = VDIINDEX_QLV_360(orderCode, "350")
        Dim QLV_360_index_tmp As Integer = VDIINDEX_QLV_360(orderCode, "360")
        Dim QLV_400_index_tmp As Integer = VDIINDEX_QLV_360(orderCode, "400")
        Dim QLV_450_index_tmp As Integer = VDIINDEX_QLV_360(orderCode, "450")
        Dim QLV_460_index As Integer
        Dim QLV_460_Sitzanzahl_index As Integer
        Dim QLV_460_Sitz_1_index As Integer
        Dim QLV_460_Sitz_2_index As Integer
        Dim QLV_700_index_tmp As Integer = VDIINDEX_QLV_360(orderCode, "700")
        Dim QLV_INDEX_tmp As String = CopyIndexToString(QLV_160_index, QLV_200_index, QLV_300_index, QLV_350_index, QLV_300_index_tmp, QLV_350_index_tmp, QLV_360_index_tmp, QLV_400_index_tmp, QLV_450_index_tmp, QLV_460_index, QLV_460_Sitzanzahl_index, QLV_460_Sitz_1_index, QLV_460_Sitz_2_index, QLV_700_index_tmp, 0)
        Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(QLV_160_index, QLV_200_index, QLV_300_index, QLV_350_index, QLV_300_index_tmp, QLV_350_index_tmp, QLV_360_index_tmp, QLV_400_index_tmp, QLV_450_index_tmp, QLV_460_index, QLV_460_Sitzanzahl_index, QLV_460_Sitz_1_index, QLV_460_Sitz_2_index, QLV_700_index_tmp, 0)
        Dim QLV_171 As Double
        Dim QLV_174 As Double
        Dim QLV_173 As Double
        Dim TF_173 As Double
        Dim QLV_701 As Integer
        Dim QLV_702 As Integer
        Dim QLV_781_13, QLV_781_8, QLV_172_x, QLV_172_y As Integer
        Dim QLV_172(42) As Integer

        ' Third arguments 6, 8 and 7 give BT, D and H. The 700 index is used as returned, without
        ' the 0-to-1 change that Vars_QLV makes.
        QLV_171 = VdiRWert("700", QLV_700_index_tmp, 6)

        QLV_174 = VdiRWert("700", QLV_700_index_tmp, 8)

        TF_173 = VdiRWert("700", QLV_700_index_tmp, 7)
        ' The 26 cases follow the pattern of the block at offset 78 in Vars_QLV's tables, with 197
        ' in place of 197.5. Example: 700 index 11 gives 197. An index outside 1 to 26 leaves A at
        ' 0.
        Select Case QLV_700_index_tmp
            Case 1, 4, 8, 13
                QLV_173 = 120
            Case 2, 5, 9, 14
                QLV_173 = 140
            Case 3, 6, 10, 15
                QLV_173 = 165
            Case 7, 11, 16, 19
                QLV_173 = 197
            Case 12, 17, 20, 23
                QLV_173 = 240
            Case 18, 21, 24
                QLV_173 = 290
            Case 22, 25, 26
                QLV_173 = 355
        End Select
        ' Same rules as in Vars_QLV: O for 300 index 1, U for 2, both 0 otherwise. ME and LI below
        ' also follow the Vars_QLV rules.
        If QLV_300_index_tmp = 1 Then 'Einstiegsart
            QLV_701 = 1
            QLV_702 = 0
        ElseIf QLV_300_index_tmp = 2 Then
            QLV_701 = 0
            QLV_702 = 1
        End If

        If QLV_300_index_tmp = 1 AndAlso QLV_350_index_tmp = 1 Then 'einstieg links linksfahrer
            QLV_781_8 = 0 '"1" lesen
        ElseIf QLV_300_index_tmp = 1 AndAlso QLV_350_index_tmp = 2 Then 'einstieg links rechtsfahrer
            QLV_781_8 = 1 '"2" lesen
        ElseIf QLV_300_index_tmp = 2 AndAlso QLV_350_index_tmp = 1 Then 'einstieg rechts linksfahrer
            QLV_781_8 = 0 '"1" lesen
        ElseIf QLV_300_index_tmp = 2 AndAlso QLV_350_index_tmp = 2 Then 'einstieg rechts rechtsfahrer
            QLV_781_8 = 1 '"2" lesen
        End If
        If QLV_300_index_tmp = 1 AndAlso QLV_360_index_tmp = 1 Then 'QLV_360 =01
            QLV_781_13 = 0 '"1" lesen
        ElseIf QLV_300_index_tmp = 1 AndAlso QLV_360_index_tmp = 2 Then 'QLV_360 =02
            QLV_781_13 = 1 '"2" lesen
        ElseIf QLV_300_index_tmp = 2 Then 'QLV_360 =02
            QLV_781_13 = 1 '"2" lesen
        End If
        ' The three Select blocks test disjoint cases of the same index, so together they act as
        ' one Select Case with cases 1, 2 and 3.
        Select Case QLV_400_index_tmp
            Case 1
                QLV_172_x = 227
                QLV_172_y = 459
        End Select
        Select Case QLV_400_index_tmp
            Case 2
                ' Same 42-value table and 450 index rules as in Vars_QLV: valid from 1 to 21, 0
                ' read as 1, and -1 falls back to the pair of case 1.
                QLV_172 = {
                        165, 175, 189, 220, 221, 222, 224, 225, 227, 229,
                        38, 65, 77, 99, 109, 111, 132, 164, 191, 201,
                        223, 397, 407, 421, 452, 453, 454, 456, 457, 459, 461,
                        270, 297, 309, 331, 341, 343, 364, 396, 423, 433,
                        455
                    }
                If QLV_450_index_tmp = 0 Then
                    QLV_450_index_tmp = 1
                End If

                If QLV_450_index_tmp = -1 Then
                    QLV_172_x = 227
                    QLV_172_y = 459
                Else
                    QLV_172_x = QLV_172(QLV_450_index_tmp - 1)
                    QLV_172_y = QLV_172(QLV_450_index_tmp + 21 - 1)
                End If
        End Select
        Select Case QLV_400_index_tmp
            Case 3
                If QLV_450_index_tmp = 1 Then
                    QLV_172_x = 26
                    QLV_172_y = 261
                ElseIf QLV_450_index_tmp = 2 Then
                    QLV_172_x = 1
                    QLV_172_y = 233
                End If
        End Select
        ' Eleven keys are added besides VDIIND. Unlike Vars_QLV there is no B, N2, W, Z or WB, and
        ' BE is added.
        Dic.Add("A", QLV_173.ToString)
        Dic.Add("BT", QLV_171.ToString)
        Dic.Add("D", QLV_174.ToString)
        Dic.Add("H", TF_173.ToString)
        Dic.Add("LI", QLV_781_13.ToString)
        ' BE repeats the LI value.
        Dic.Add("BE", QLV_781_13.ToString)
        Dic.Add("ME", QLV_781_8.ToString)
        Dic.Add("O", QLV_701.ToString)
        Dic.Add("U", QLV_702.ToString)
        Dic.Add("FARBERAL1", QLV_172_x.ToString)
        Dic.Add("FARBESCHATTIERUNG1", QLV_172_y.ToString)
        Dic.Add("VDIIND", QLV_INDEX_tmp)
        Return Dic
    End Function

    ''' <summary>
    ''' Maps one record type of the order code to the Index of its matching V110 tag. Most cases
    ''' wrap an option's CurrentSignature.Presentation in brackets and use Like, which turns the
    ''' pattern into a character list: a tag matches only if its Code is a single character found in
    ''' that presentation. Unknown record types return -1.
    ''' </summary>
    Private Function VDIINDEX_QLV(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer     'VDI Index für Innenraumverkleidung (QLV)

        Dim index As Integer = 0
        Select Case recordType
            Case "160"
                ' Example: a presentation of "2" gives "[2]", which matches the code "2" but not
                ' "12".
                Dim helper = New With {
                       .grund = String.Format("[{0}]", ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation)
                   }
                ' Single throws InvalidOperationException when no tag or more than one tag
                ' matches, so exactly one tag in the list must match.
                index = (From tag In V110.V160
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "200"
                Dim helper = New With {
                       .grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation)
                   }
                index = (From tag In V110.V200
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "300"
                Dim helper = New With {
                        .grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation)
                        }
                index = (From tag In V110.V300
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "350"
                Dim helper = New With {
                        .grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation)
                        }
                ' The 300 index is looked up again and selects the V300 entry whose V350 list is
                ' searched, so 350 codes are only compared within that entry. The 360 case below
                ' works the same way.
                index = (From tag In V110.V300(VDIINDEX_QLV(ordercode, "300")).V350
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "360"
                Dim helper = New With {
                        .grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation)
                        }
                index = (From tag In V110.V300(VDIINDEX_QLV(ordercode, "300")).V360
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "400"
                Dim helper = New With {
                       .grund = String.Format("[{0}]", ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation)
                       }
                index = (From tag In V110.V400
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "450"
                ' A 450 index is looked up only when option 01 of part 05 shows P1; otherwise the
                ' result is -1.
                If ordercode.GetPart("05").GetOption("01").CurrentPresentation = "P1" Then
                    Dim V400 = V110.V400(VDIINDEX_QLV(ordercode, "400"))
                    Dim helper = New With {
                       .grund = ordercode.GetPart("05").GetOption("02").CurrentPresentation
                       }
                    ' Here the raw presentation is the pattern, without brackets, so any Like
                    ' wildcards in it take effect. SingleOrDefault gives Nothing, and so -1, when
                    ' no code matches, but it still throws when several match.
                    Dim V450 = (From code In V400.V450
                                Where code.Code Like helper.grund
                                Select code).SingleOrDefault
                    If V450 Is Nothing Then
                        index = -1
                    Else
                        index = V450.Index
                    End If
                Else
                    index = -1
                End If
            Case "700"
                ' Joins the presentations of options 01 and 02 of part 02 with an x. For example,
                ' "12" and "34" give "12x34", and the tag Code must match that whole string.
                Dim helper = New With {
                       .grund = String.Format("{0}x{1}", ordercode.GetPart("02").GetOption("01").CurrentPresentation, ordercode.GetPart("02").GetOption("02").CurrentPresentation)
                    }
                index = (From tag In V110.V700
                         Where tag.Code Like helper.grund
                         Select idx = tag.Index).Single
            Case Else
                index = -1
        End Select
        Return index

    End Function

    ''' <summary>
    ''' Same lookups as VDIINDEX_QLV with two differences: record types 200, 250, 260 and 460 always
    ''' give -1, and 400 and 450 read options of part 04 instead of part 05.
    ''' </summary>
    Private Function VDIINDEX_QLV_360(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer     'VDI Index für Innenraumverkleidung Wartungssystem (QLV_360)

        Dim index As Integer = -1
        Select Case recordType
            Case "160"
                Dim helper = New With {.grund = String.Format("[{0}]", ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation)}
                index = (From tag In V110.V160
                         Where tag.Code Like helper.grund
                         Select idx = tag.Index).Single
            Case "200"
                index = -1
            Case "250"
                index = -1
            Case "260"
                index = -1
            Case "300"
                Dim helper = New With {.grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation)}
                index = (From tag In V110.V300
                        Where tag.Code Like helper.grund
                        Select idx = tag.Index).Single
            Case "350"
                Dim helper = New With {.grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation)}
                index = (From tag In V110.V300(VDIINDEX_QLV_360(ordercode, "300")).V350
                          Where tag.Code Like helper.grund
                          Select idx = tag.Index).Single
            Case "360"
                Dim helper = New With {.grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation)}
                index = (From tag In V110.V300(VDIINDEX_QLV_360(ordercode, "300")).V360
                          Where tag.Code Like helper.grund
                          Select idx = tag.Index).Single
            Case "400"
                Dim helper = New With {
                         .grund = String.Format("[{0}]", ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation)
                     }
                index = (From tag In V110.V400
                          Where tag.Code Like helper.grund
                          Select idx = tag.Index).Single
            Case "450"
                If ordercode.GetPart("04").GetOption("01").CurrentPresentation = "P1" Then
                    Dim V400 = V110.V400(VDIINDEX_QLV_360(ordercode, "400"))
                    Dim helper = New With {
                        .grund = ordercode.GetPart("04").GetOption("02").CurrentPresentation
                    }
                    Dim V450 = (From code In V400.V450
                                Where code.Code Like helper.grund
                                Select code).SingleOrDefault
                    If V450 Is Nothing Then
                        index = -1
                    Else
                        index = V450.Index
                    End If

                Else
                    index = -1
                End If

            Case "460"
                index = -1
            Case "700"
                Dim helper = New With {
                             .grund = String.Format("{0}x{1}", ordercode.GetPart("02").GetOption("01").CurrentPresentation, ordercode.GetPart("02").GetOption("02").CurrentPresentation)
                         }
                index = (From tag In V110.V700
                          Where tag.Code Like helper.grund
                          Select idx = tag.Index).Single
            Case Else
                index = -1
        End Select
        Return index

    End Function

    ''' <summary>
    ''' Lookups for QLE. The 300 index comes from option 01 of part 01, not option 02 as in the
    ''' other two helpers. The 400, 450 and 700 cases work as in VDIINDEX_QLV, and 710.01 is added.
    ''' </summary>
    Private Function VDIINDEX_QLE(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer     'VDI Index für Innenraumverkleidung Wartungssystem (QLE)

        Dim index As Integer = -1
        Select Case recordType
            Case "300"
                Dim helper = New With {
                    .grund = String.Format("[{0}]", ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation)
                }
                index = (From tag In V110.V300
                         Where tag.Code Like helper.grund
                         Select idx = tag.Index).Single
            Case "400"
                Dim helper = New With {
                  .grund = String.Format("[{0}]", ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation)
              }
                index = (From tag In V110.V400
                          Where tag.Code Like helper.grund
                          Select idx = tag.Index).Single
            Case "450"
                ' As in VDIINDEX_QLV, the 400 lookup and its V450 list are only used when option
                ' 01 of part 05 shows P1.
                If ordercode.GetPart("05").GetOption("01").CurrentPresentation = "P1" Then
                    Dim helper = New With {.grund = ordercode.GetPart("05").GetOption("02").CurrentPresentation}
                    Dim V400 = V110.V400(VDIINDEX_QLE(ordercode, "400"))
                    Dim V450 = (From code In V400.V450
                                Where code.Code Like helper.grund
                                Select code).SingleOrDefault
                    If V450 Is Nothing Then
                        index = -1
                    Else
                        index = V450.Index
                    End If
                Else
                    index = -1
                End If

            Case "700"
                Dim helper = New With {.grund = String.Format("{0}x{1}", ordercode.GetPart("02").GetOption("01").CurrentPresentation, ordercode.GetPart("02").GetOption("02").CurrentPresentation)}
                index = (From tag In V110.V700
                          Where tag.Code Like helper.grund
                          Select idx = tag.Index).Single

            ' Uses the 700 index to pick an entry of V110 itself, drops Nothing entries from its
            ' V71001 list and returns the Index of the one that is left. Single throws unless
            ' exactly one non-Nothing entry remains.
            Case "710.01"
                index = V110(VDIINDEX_QLE(ordercode, "700")).V71001.Where(Function(v) v IsNot Nothing).ToList().Single().Index

            Case Else
                index = -1
        End Select
        Return index
    End Function

End Class
