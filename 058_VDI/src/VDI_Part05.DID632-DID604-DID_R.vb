' Turns the selected signatures of an order code into a string-keyed variable dictionary for three
' product families: DID632, DID604 and DID_R. Each Vars_ method first asks its own VDIINDEX_
' helper for one integer per record type ("160" to "700"). It passes all fourteen integers to
' CopyIndexToString and CopyIndexToDic, derives dimension, orientation and colour variables from
' the same indices and option values, and adds those as strings. The helpers map signature keys or
' presentations to indices. Some cases throw NotSupportedException on an unexpected key, LINQ
' Single/First throw when table matching fails, and unhandled record types return -1.
Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Collects every record index first, because both the VDIIND string and the later branches
    ''' depend on them, then derives geometry and flags from the index values and the three numeric
    ''' options of part "02".
    ''' </summary>
    Private Function Vars_DID632(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        Dim index160 As Integer = VDIINDEX_DID632(ordercode, "160")
        Dim index200 As Integer = VDIINDEX_DID632(ordercode, "200")
        Dim index250 As Integer = VDIINDEX_DID632(ordercode, "250")
        Dim index260 As Integer = VDIINDEX_DID632(ordercode, "260")
        Dim index300 As Integer = VDIINDEX_DID632(ordercode, "300")
        Dim index350 As Integer = VDIINDEX_DID632(ordercode, "350")
        Dim index360 As Integer = VDIINDEX_DID632(ordercode, "360")
        Dim index400 As Integer = VDIINDEX_DID632(ordercode, "400")
        Dim index450 As Integer = VDIINDEX_DID632(ordercode, "450")
        Dim index460 As Integer = VDIINDEX_DID632(ordercode, "460")
        ' These three are never assigned, so the Integer default 0 is what goes into VDIIND and
        ' the copied dictionary.
        Dim index500 As Integer
        Dim index550 As Integer
        Dim index560 As Integer
        Dim index700 As Integer = VDIINDEX_DID632(ordercode, "700")

        ' Both copies are taken from the raw indices before any derived variable is added, so the
        ' later sVars.Add calls must not reuse a key that CopyIndexToDic already created, or
        ' Dictionary.Add throws ArgumentException.
        Dim sVDIIND As String = CopyIndexToString(index160, index200, index250, index260, index300, index350, index360, index400, index450, index460, index500, index550, index560, index700)
        Dim sVars As Dictionary(Of String, String) = CopyIndexToDic(index160, index200, index250, index260, index300, index350, index360, index400, index450, index460, index500, index550, index560, index700)

        Dim L As Double
        Dim L2, L3 As Double
        Dim LN As Double
        Dim B As Double
        Dim B2, B3, C, D, HS, XR As Double
        Dim N As Integer
        Dim W1, W2 As Integer
        Dim V1 As Double
        Dim V2 As Integer
        Dim VA, AF As String

        ' LN, L and B are read as numbers from options "02", "01" and "03" of part "02"; LN also
        ' drives the "700" lookup through that option's signature key.
        LN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        D = 125
        HS = 134

        ' Index 700 values above 4 switch D from 125 to 160 and HS from 134 to 116.
        If index700 > 4 Then D = 160
        If index700 > 4 Then HS = 116

        C = 8
        ' Only the exact widths 593 and 618 raise C from 8 to 18.
        If B = 593 Or B = 618 Then
            C = 18
        End If

        N = 1
        ' For example, LN = 2100 gives N = 2, while LN = 2099 keeps N = 1.
        If LN > 2099 Then N = 2

        VA = "3239"
        AF = "GLAT"
        ' Index 360 is 2 only for option "06" key "A1" and 1 for "none", so "A1" selects the
        ' second pair of VA/AF strings.
        If index360 = 2 Then VA = "2999"
        If index360 = 2 Then AF = "NIPP"

        ' L2, L3, B2, B3, W1 and W2 are set only here; for index160 below 13 they stay 0 and are
        ' still written to the dictionary.
        If index160 >= 13 Then
            L2 = L - 22
            L3 = L - 24
            B2 = 412
            B3 = 290
            ' Subtracts 440 from L and divides by 16, rounded by CInt to the nearest integer, with
            ' halves going to the even integer; for example, L = 1000 gives 560 / 16 = 35.
            W1 = CInt((L - (20 + 400 + 20)) / 16)
            ' 1.25 * 16 = 20, which is assigned to an Integer field as 20.
            W2 = 1.25 * 16
        End If


        Dim IB161, IB162 As Boolean

        ' Index 200 comes from the first character of part "01" option "04": "R" gives 2, "L"
        ' gives 3 and "M" gives 4, so exactly one of these flags is true.
        IB161 = index200 = 2
        IB162 = index200 = 3
        Dim IB163 As Boolean = index200 = 4

        Dim S1 As Integer
        ' Index 250 is 2 for a key ending in "R" and 3 for one ending in "L", so S1 is -1 only for
        ' a trailing "L".
        S1 = 1
        If index250 = 2 Then S1 = 1
        If index250 = 3 Then S1 = -1
        Dim IB164, IB165, IB166, IB167, IB168 As Boolean

        ' Index 260 is 1 unless option "04"/"05" form LL/AV (5), LL/AH (6), RR/AV (7) or RR/AH
        ' (8), so IB164 excludes all four others.
        IB164 = index260 = 1
        IB165 = index260 = 5
        IB166 = index260 = 6
        IB167 = index260 = 7
        IB168 = index260 = 8

        ' V1 defaults to 0; XR keeps 0 outside the IB164 branch, and V2 keeps 0 inside it.
        V1 = 0
        If IB164 Then ' Spannutstellung
            If IB161 Then
                ' Worked case: L = 1500, LN = 1200 and index250 = 2 give V1 = 1500 - 1200 + 4 =
                ' 304 and a fixed XR = 52; with index250 = 3, V1 = 346 and XR = 356.
                If index250 = 2 Then V1 = L - LN + 4
                If index250 = 2 Then XR = 52
                If index250 = 3 Then V1 = L - LN + 46
                If index250 = 3 Then XR = V1 + 10
            End If
            If IB162 Then
                If index250 = 2 Then V1 = 0
                If index250 = 2 Then XR = L - LN + 56
                If index250 = 3 Then V1 = 43
                If index250 = 3 Then XR = 52
            End If
            If IB163 Then
                ' Centres on the length difference: L = 1500 and LN = 1200 give V1 = 150 + 23 =
                ' 173 and XR = 183.
                V1 = (L - LN) / 2 + 23
                XR = V1 + 10
            End If
        Else ' keine Spannutaufstellung
            ' Index 200 = 4 matches neither test here, so V1 stays 0 for the "M" variant.
            If IB161 Then V1 = (L - LN) + 4
            If IB162 Then V1 = 42
            ' V2 becomes -1 for indices 6 and 8 and 1 otherwise; the four ifs only repeat that
            ' rule.
            V2 = 1
            If IB165 Then V2 = 1
            If IB166 Then V2 = -1
            If IB167 Then V2 = 1
            If IB168 Then V2 = -1
        End If

        Dim iDIDflg400 As Integer

        ' The "450" lookup of this family always yields 19, so FARBE1 ends as 19 in both branches.
        If index400 <= 1 Then

            iDIDflg400 = 19

        Else

            iDIDflg400 = 19
            If index450 > 0 Then iDIDflg400 = index450

        End If

        ' Double.ToString formats with the current thread culture, so the decimal separator of
        ' non-integer values such as L2 depends on that culture.
        sVars.Add("L", L.ToString)
        sVars.Add("L2", L2.ToString)
        sVars.Add("L3", L3.ToString)
        sVars.Add("LN", LN.ToString)
        ' V1 is stored under "LL", S1 under "S" and V2 under "T", not under their own variable
        ' names.
        sVars.Add("LL", V1.ToString)
        sVars.Add("B", B.ToString)
        sVars.Add("B2", B2.ToString)
        sVars.Add("B3", B3.ToString)
        sVars.Add("C", C.ToString)
        sVars.Add("D", D.ToString)
        sVars.Add("HS", HS.ToString)
        sVars.Add("XR", XR.ToString)
        sVars.Add("S", S1.ToString)
        sVars.Add("T", V2.ToString)
        sVars.Add("N", N.ToString)
        sVars.Add("W1", W1.ToString)
        sVars.Add("W2", W2.ToString)
        sVars.Add("VA", VA)
        sVars.Add("AF", AF)
        sVars.Add("FARBE1", iDIDflg400.ToString)
        sVars.Add("VDIIND", sVDIIND)

        Return sVars

    End Function

    ''' <summary>
    ''' Returns the index for one record type; "350", "460" and any unlisted type leave -1, and
    ''' "450" is the constant 19.
    ''' </summary>
    Private Function VDIINDEX_DID632(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer

        Dim index As Integer = -1

        Select Case recordType
            Case "160"

                ' The first key is padded on both sides and the second only in front, so the match
                ' requires the first key as a space-delimited word and the second as the final
                ' word of DIDzText.
                Dim sKey01 As String = String.Format(" {0} ", ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey)
                Dim sKey03 As String = String.Format(" {0}", ordercode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey)
                ' Single throws InvalidOperationException when no entry of V110.V160 or more than
                ' one entry matches.
                index = V110.V160.Single(Function(o060) o060.DIDzText.Contains(sKey01) AndAlso o060.DIDzText.EndsWith(sKey03)).Index
                Return index

            Case "200"

                ' First and Last take a single character of the key and throw on an empty key; any
                ' leading character other than L, R or M raises NotSupportedException.
                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey.First
                    Case "L"c : index = 3
                    Case "R"c : index = 2
                    Case "M"c : index = 4
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "250"

                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey.Last
                    Case "L"c : index = 3
                    Case "R"c : index = 2
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "260"

                Dim DID0260, once As String

                DID0260 = ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                once = ordercode.GetPart("01").GetOption("05").CurrentSignature.SignaturKey

                ' The plain And evaluates both comparisons; any other combination, including an
                ' empty option "05" key, falls back to index 1.
                If DID0260 = "LL" And once = "AV" Then
                    index = 5
                ElseIf DID0260 = "LL" And once = "AH" Then
                    index = 6
                ElseIf DID0260 = "RR" And once = "AV" Then
                    index = 7
                ElseIf DID0260 = "RR" And once = "AH" Then
                    index = 8
                Else : index = 1
                End If

                Return index

            Case "300"

                Dim sDid0300 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey
                Select Case sDid0300
                    Case "2" : index = 1
                    Case "4" : index = 2
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "360"

                Select Case ordercode.GetPart("01").GetOption("06").CurrentSignature.SignaturKey
                    Case "none" : index = 1
                    Case "A1" : index = 2
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "400"

                Dim DID0400 As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey
                Select Case DID0400
                    Case "0" : index = 1
                    Case "P1" : index = 2
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "450" : index = 19

            Case "700"

                Dim sDID0700 As String = ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey
                ' Matches by substring, so the LN key must occur in exactly one DIDzText of
                ' V110.V700.
                index = V110.V700.Single(Function(o700) o700.DIDzText.Contains(sDID0700)).Index
                Return index

        End Select

        Return index

    End Function

    ''' <summary>
    ''' Unlike DID632, it reads L and B from the V110 entry chosen by index700 instead of from
    ''' option values, then applies a single size switch at L &gt; 1000.
    ''' </summary>
    Private Function Vars_DID604(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        Dim index160 As Integer = VDIINDEX_DID604(ordercode, "160")
        Dim index200 As Integer = VDIINDEX_DID604(ordercode, "200")
        Dim index250 As Integer = VDIINDEX_DID604(ordercode, "250")
        Dim index260 As Integer = VDIINDEX_DID604(ordercode, "260")
        Dim index300 As Integer = VDIINDEX_DID604(ordercode, "300")
        Dim index350 As Integer = VDIINDEX_DID604(ordercode, "350")
        Dim index360 As Integer = VDIINDEX_DID604(ordercode, "360")
        Dim index400 As Integer = VDIINDEX_DID604(ordercode, "400")
        Dim index450 As Integer = VDIINDEX_DID604(ordercode, "450")
        Dim index460 As Integer = VDIINDEX_DID604(ordercode, "460")
        Dim index500 As Integer
        Dim index550 As Integer
        Dim index560 As Integer
        Dim index700 As Integer = VDIINDEX_DID604(ordercode, "700")

        Dim sVDIIND As String = CopyIndexToString(index160, index200, index250, index260, index300, index350, index360, index400, index450, index460, index500, index550, index560, index700)
        Dim sVars As Dictionary(Of String, String) = CopyIndexToDic(index160, index200, index250, index260, index300, index350, index360, index400, index450, index460, index500, index550, index560, index700)

        Dim L, L2, L3, B, B2, B3, D, YKOR As Double
        Dim W1, W2, LR As Integer
        Dim VA, AF As String
        Dim iDIDflg400, iDIDflg460 As Integer

        ' CDbl parses the table strings with the current culture; elements 2 and 4 of the first
        ' V71001 row supply L and B.
        L = CDbl(V110(index700).V71001(1).sArray(2))
        L2 = 501
        L3 = 380
        B = CDbl(V110(index700).V71001(1).sArray(4))
        B2 = 501
        B3 = 380
        D = 123
        W1 = 9
        W2 = 27
        YKOR = 0
        LR = 1

        ' For example, L = 1200 gives L2 = 1101, L3 = 980, W1 = 46 and YKOR = 2, while B2 and B3
        ' keep 501 and 380.
        If L > 1000 Then
            L2 = 1101
            L3 = 980
            W1 = 46
            YKOR = 2
        End If

        ' Index 360 is 2 or 4 for key "HL", so LR = -1 for HL and 1 for VR or the -1 fallback.
        If index360 = 2 Or index360 = 4 Then LR = -1

        VA = "3239"
        AF = "GLAT"
        ' Indices 3 and 4 mark option "05" key "A1"; a -1 index keeps the default VA/AF.
        If index360 > 2 Then VA = "2999"
        If index360 > 2 Then AF = "NIPP"

        ' As the "450" and "460" lookups return 19 and 2, FARBE1 and FARBE2 come out as 19 and 2
        ' whichever branch runs.
        Select Case index400
            Case Is <= 1

                iDIDflg400 = 19
                iDIDflg460 = 2
            Case Else

                iDIDflg400 = 19
                If index450 > 0 Then iDIDflg400 = index450

                iDIDflg460 = 2
                If index460 > 0 Then iDIDflg460 = index460

        End Select

        sVars.Add("L", L.ToString)
        sVars.Add("L2", L2.ToString)
        sVars.Add("L3", L3.ToString)
        sVars.Add("B", B.ToString)
        sVars.Add("B2", B2.ToString)
        sVars.Add("B3", B3.ToString)
        sVars.Add("D", D.ToString)
        sVars.Add("YKOR", YKOR.ToString)
        sVars.Add("W1", W1.ToString)
        sVars.Add("W2", W2.ToString)
        sVars.Add("LR", LR.ToString)
        sVars.Add("VA", VA)
        sVars.Add("AF", AF)
        sVars.Add("FARBE1", iDIDflg400.ToString)
        sVars.Add("FARBE2", iDIDflg460.ToString)
        sVars.Add("VDIIND", sVDIIND)

        Return sVars

    End Function

    ''' <summary>
    ''' Record types "160", "250", "260" and "350" have empty cases and fall through to the final
    ''' -1.
    ''' </summary>
    Private Function VDIINDEX_DID604(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer

        Dim index As Integer = -1

        Select Case recordType
            Case "160"

            Case "200"

                Dim DID00200 As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey
                Select Case DID00200
                    Case "Z" : index = 1
                    Case "M" : index = 3
                    Case "G" : index = 4
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "250"
            Case "260"
            Case "300"

                Dim DID00300 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey
                Select Case DID00300
                    Case "2" : index = 1
                    Case "4" : index = 2
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "350"
            Case "360"

                Dim DID0260 = ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                Dim once = ordercode.GetPart("01").GetOption("05").CurrentSignature.SignaturKey

                ' A key other than VR or HL matches no branch, so index stays -1 instead of
                ' throwing.
                If DID0260 = "VR" AndAlso once <> "A1" Then
                    index = 1
                ElseIf DID0260 = "HL" AndAlso once <> "A1" Then
                    index = 2
                ElseIf DID0260 = "VR" AndAlso once = "A1" Then
                    index = 3
                ElseIf DID0260 = "HL" AndAlso once = "A1" Then
                    index = 4
                End If

                Return index

            Case "400"

                Dim DID0400 As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey
                Select Case DID0400
                    Case "0" : index = 1
                    Case "P1" : index = 2
                    Case Else : Throw New NotSupportedException
                End Select
                Return index

            Case "450" : index = 19
            Case "460" : index = 2
            Case "700"

                Dim sPresentation As String = ordercode.GetPart("02").CurrentPresentation
                ' Tries an exact match on the part's presentation first; SingleOrDefault still
                ' throws if two entries share that text.
                Dim v701 = V110.V700.SingleOrDefault(Function(o700) o700.DIDzText = sPresentation)

                If v701 Is Nothing Then
                    Dim sKey As String = ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey
                    ' The fallback takes the first entry whose DIDzText contains option "02"'s key
                    ' and throws if none does.
                    v701 = V110.V700.First(Function(o700) o700.DIDzText.Contains(sKey))
                End If

                Return v701.Index

        End Select

        Return index

    End Function

    ''' <summary>
    ''' Produces only E, the two colour flags and VDIIND on top of the copied indices.
    ''' </summary>
    Private Function Vars_DID_R(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        Dim E As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim index160 As Integer = VDIINDEX_DID_R(ordercode, "160")
        Dim index200 As Integer = VDIINDEX_DID_R(ordercode, "200")
        Dim index250 As Integer = VDIINDEX_DID_R(ordercode, "250")
        Dim index260 As Integer = VDIINDEX_DID_R(ordercode, "260")
        Dim index300 As Integer = VDIINDEX_DID_R(ordercode, "300")
        Dim index350 As Integer = VDIINDEX_DID_R(ordercode, "350")
        Dim index360 As Integer = VDIINDEX_DID_R(ordercode, "360")
        Dim index400 As Integer = VDIINDEX_DID_R(ordercode, "400")
        Dim index450 As Integer = VDIINDEX_DID_R(ordercode, "450")
        Dim index460 As Integer = VDIINDEX_DID_R(ordercode, "460")
        Dim index500 As Integer
        Dim index550 As Integer
        Dim index560 As Integer
        Dim index700 As Integer = VDIINDEX_DID_R(ordercode, "700")

        Dim sVDIIND As String = CopyIndexToString(index160, index200, index250, index260, index300, index350, index360, index400, index450, index460, index500, index550, index560, index700)
        Dim sVars As Dictionary(Of String, String) = CopyIndexToDic(index160, index200, index250, index260, index300, index350, index360, index400, index450, index460, index500, index550, index560, index700)

        Dim iDIDflg460 As Integer

        ' The clamp runs after VDIIND and the dictionary were copied, so they still carry the
        ' unclamped index450, while iHUBSATZ below sees at least 1 and element 0 is never read.
        If index450 < 1 Then index450 = 1

        ' For index450 = 1 the table yields 7, and for 3 it yields 28; the array holds 17 entries,
        ' so usable indices are 1 to 16.
        Dim iHUBSATZ() = New Integer() {6, 7, 8, 28, 26, 9, 10, 31, 11, 12, 13, 14, 15, 27, 32, 20, 21}

        Dim iDIDflg400 As Integer
        ' Index 400 is 1 for key "0", 2 for "P1" and -1 otherwise, so both 1 and -1 give FARBE1 =
        ' 19.
        If index400 <= 1 Then
            iDIDflg400 = 19
            iDIDflg460 = 2
        Else
            iDIDflg400 = iHUBSATZ(index450)
        End If

        ' The "460" lookup returns -1 again here, so FARBE2 is set to 2 after the branch
        ' regardless of index400.
        index460 = VDIINDEX_DID_R(ordercode, "460")
        iDIDflg460 = 2
        If index460 > 0 Then iDIDflg460 = index460


        sVars.Add("E", E.ToString)
        sVars.Add("FARBE1", iDIDflg400.ToString)
        sVars.Add("FARBE2", iDIDflg460.ToString)
        sVars.Add("VDIIND", sVDIIND)

        Return sVars

    End Function

    Private Function VDIINDEX_DID_R(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer

        Dim index As Integer = -1

        Select Case recordType
            Case "160"
            Case "200"

                ' Any key other than "Q", including an empty one, gives index 1.
                Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                    Case "Q" : index = 2
                    Case Else : index = 1
                End Select
                Return index

            Case "250"

                ' Reads the presentation of part "01" option "02", not its signature key; a value
                ' other than "2" or "4" leaves -1.
                Dim DID0300 As String = ordercode.GetPart("01").GetOption("02").CurrentPresentation
                Select Case DID0300
                    Case "2" : index = 1
                    Case "4" : index = 2
                End Select
                Return index

            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"

                Dim DID0400 As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey
                Select Case DID0400
                    Case "0" : index = 1
                    Case "P1" : index = 2
                End Select
                Return index

            Case "450"

                ' Key "0" short-circuits to 19; otherwise option "02"'s key is looked up in the
                ' V450 list of V110.V400(2), and no match returns -1.
                Dim IntDID0400 As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey
                If IntDID0400 = "0" Then
                    index = 19
                    Return index
                End If

                Dim DID0400 As String = ordercode.GetPart("03").GetOption("02").CurrentSignature.SignaturKey
                Dim V450 = V110.V400(2).V450.FirstOrDefault(Function(o450) o450.DID = DID0400)
                If V450 Is Nothing Then Return index
                Return V450.Index

            Case "460"

                index = -1
                Return index

            Case "500"
            Case "550"
            Case "560"
            Case "700"

                Dim q As String
                ' q is "-Q" only when option "01" presents "Q"; for example, presentation "800"
                ' gives "DID-R-_/800", and with Q it gives "DID-R-Q-_/800".
                q = If(ordercode.GetPart("01").GetOption("01").CurrentPresentation = "Q", "-Q", "")

                Dim oqv As String = ordercode.GetPart("02").GetOption("01").CurrentPresentation

                ' Single demands exactly one V700 entry with that exact text and throws otherwise.
                Dim v701 = V110.V700.Single(Function(v) v.DIDzText = String.Format("DID-R{0}-_/{1}", q, oqv))
                Return v701.Index

        End Select

        ' Reached by "160", "260" to "360" and "500" to "560", whose cases are empty, and by any
        ' other unmatched type; all of them return -1.
        Return index

    End Function

End Class
