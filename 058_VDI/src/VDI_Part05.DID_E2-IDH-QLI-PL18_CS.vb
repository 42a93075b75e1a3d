' Builds, for four product families, a dictionary of named string values from a configured order
' code. Each Vars_ function resolves fourteen table indices in the fixed order 160 to 700 through
' its family's VDIINDEX_ function, passes them to CopyIndexToString and CopyIndexToDic, then adds
' values derived from those indices and stores the packed string under VDIIND. The 500, 550 and
' 560 indices are never looked up and always go in as 0. The index functions shown here read
' option signatures from ordercode parts and either map them to fixed numbers or pick the single
' V110 record whose Bezeichnung contains a key built from them. An unsupported signature throws,
' so no partial dictionary is returned.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Turns the DID_E2 indices into flag pairs, fixed sizes and two values read for the 700
    ''' record, each written with Double.ToString.
    ''' </summary>
    Private Function Vars_DID_E2(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim farbe1 As Integer
        ' VDIINDEX_DID_E2 has no case for 160, 260, 450 or 460, so those four indices are always
        ' -1 here.
        Dim l160 = VDIINDEX_DID_E2(ordercode, "160")
        Dim l200 = VDIINDEX_DID_E2(ordercode, "200")
        Dim l250 = VDIINDEX_DID_E2(ordercode, "250")
        Dim l260 = VDIINDEX_DID_E2(ordercode, "260")
        Dim l300 = VDIINDEX_DID_E2(ordercode, "300")
        Dim l350 = VDIINDEX_DID_E2(ordercode, "350")
        Dim l360 = VDIINDEX_DID_E2(ordercode, "360")
        Dim l400 = VDIINDEX_DID_E2(ordercode, "400")
        Dim l450 = VDIINDEX_DID_E2(ordercode, "450")
        Dim l460 = VDIINDEX_DID_E2(ordercode, "460")
        Dim l500 As Integer
        Dim l550 As Integer
        Dim l560 As Integer
        Dim l700 = VDIINDEX_DID_E2(ordercode, "700")
        Dim d, l, nvc, vc, wue, wul, wur, z As Double
        ' The argument order fixes the position of each index in s and dict, and all four Vars_
        ' functions use the same order.
        Dim s = CopyIndexToString(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)
        Dim dict = CopyIndexToDic(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)

        ' L is the value VdiRWert gives for ("700", l700, 5) plus 60, so 1200 becomes 1260.
        l = VdiRWert("700", l700, 5)
        l += 60
        ' WUE is the value VdiRWert gives for ("700", l700, 6) minus 86, so 500 becomes 414.
        wue = VdiRWert("700", l700, 6)
        wue -= 86
        ' WUR and WUL are exclusive flags: exactly one is 1, and WUL wins only when the 250 index
        ' is 2.
        wur = 1
        wul = 0
        If l250 = 2 Then
            wul = 1
            wur = 0
        End If
        ' D is 123 unless the 300 index is 2, then 158.
        d = 123
        If l300 = 2 Then
            d = 158
        End If
        ' NVC and VC are exclusive flags like WUR and WUL, switched by the 350 index being 2.
        nvc = 1
        vc = 0
        If l350 = 2 Then
            vc = 1
            nvc = 0
        End If
        ' Z is 1 only for the 360 index 2.
        z = 0
        If l360 = 2 Then
            z = 1
        End If

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic already put any of these keys
        ' in dict.
        dict.Add("D", d.ToString)
        dict.Add("L", l.ToString)
        dict.Add("NVC", nvc.ToString)
        dict.Add("VC", vc.ToString)
        dict.Add("WUE", wue.ToString)
        dict.Add("WUL", wul.ToString)
        dict.Add("WUR", wur.ToString)
        dict.Add("Z", z.ToString)
        dict.Add("FARBE1", farbe1.ToString)
        dict.Add("VDIIND", s)
        Return dict
    End Function

    ''' <summary>
    ''' Index 200 is resolved first and index 300 feeds 350 and 360. Both are recomputed on each
    ''' dependent call rather than cached.
    ''' </summary>
    Private Function VDIINDEX_DID_E2(ordercode As IOrderCode, recordType As String) As Integer
        Dim retValue As Integer = -1
        Select Case recordType
            Case "200"
                ' Single throws InvalidOperationException when no record, or more than one, has
                ' the key in its Bezeichnung. Contains is an ordinal, case-sensitive substring
                ' test.
                Dim key = String.Format("[{0}]", ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey)
                Return V110.V200.Single(Function(record) record.Bezeichnung.Contains(key)).Index

            Case "250"
                ' The recursive 200 lookup selects which V200 entry's V250 list is searched, so a
                ' 250 index is only meaningful relative to its 200 record.
                Dim v200 = V110.V200(VDIINDEX_DID_E2(ordercode, "200"))
                Dim key = String.Format("[{0}]", ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey)
                Return v200.V250.Single(Function(record) record.Bezeichnung.Contains(key)).Index

            Case "300"
                Dim key = String.Format("[{0}]", ordercode.GetPart("02").GetOption("03").CurrentSignature.SignaturKey)
                Return V110.V300.Single(Function(record) record.Bezeichnung.Contains(key)).Index

            Case "350"
                Dim v300 = V110.V300(VDIINDEX_DID_E2(ordercode, "300"))
                ' Signatures are upper-cased before the NONE test. NONE becomes a bracketed run of
                ' blanks whose width differs among the 350, 360 and 400 tables.
                Dim signature = ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant()
                Dim key = If(signature = "NONE", "[    ]", String.Format("[{0}]", signature))
                Return v300.V350.Single(Function(record) record.Bezeichnung.Contains(key)).Index

            Case "360"
                Dim v300 = V110.V300(VDIINDEX_DID_E2(ordercode, "300"))
                Dim signature = ordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant()
                Dim key = If(signature = "NONE", "[  ]", String.Format("[{0}]", signature))
                Return v300.V360.Single(Function(record) record.Bezeichnung.Contains(key)).Index

            Case "400"
                Dim signature = ordercode.GetPart("06").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant()
                Dim key = If(signature = "NONE", "[   ]", String.Format("[{0}]", signature))
                Return V110.V400.Single(Function(record) record.Bezeichnung.Contains(key)).Index

            Case "700"
                ' The key has no brackets: width 600 and height 800 give "600x800", which also
                ' matches any longer name containing that text.
                Dim width = ordercode.GetPart("02").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant()
                Dim height = ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey.ToUpperInvariant()
                Dim key = String.Format("{0}x{1}", width, height)
                Return V110.V700.Single(Function(record) record.Bezeichnung.Contains(key)).Index

        End Select
        ' Record types without a case return -1 unchanged.
        Return retValue
    End Function

    ''' <summary>
    ''' Only FARBE1 is derived for IDH; every other value comes from the index copies.
    ''' </summary>
    Private Function Vars_IDH(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim farbe1 As Integer
        Dim l160 = VDIINDEX_IDH(ordercode, "160")
        Dim l200 = VDIINDEX_IDH(ordercode, "200")
        Dim l250 = VDIINDEX_IDH(ordercode, "250")
        Dim l260 = VDIINDEX_IDH(ordercode, "260")
        Dim l300 = VDIINDEX_IDH(ordercode, "300")
        Dim l350 = VDIINDEX_IDH(ordercode, "350")
        Dim l360 = VDIINDEX_IDH(ordercode, "360")
        Dim l400 = VDIINDEX_IDH(ordercode, "400")
        Dim l450 = VDIINDEX_IDH(ordercode, "450")
        Dim l460 = VDIINDEX_IDH(ordercode, "460")
        Dim l500 As Integer
        Dim l550 As Integer
        Dim l560 As Integer
        Dim l700 = VDIINDEX_IDH(ordercode, "700")
        Dim s = CopyIndexToString(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)
        Dim dict = CopyIndexToDic(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)

        ' The 400 index maps to a colour as 1 to 2, 2 to 1 and 3 to 3. VDIINDEX_IDH throws for
        ' anything else, so farbe1 is never left at 0.
        farbe1 = 2
        If l400 = 2 Then
            farbe1 = 1
        End If
        If l400 = 3 Then
            farbe1 = 3
        End If

        dict.Add("FARBE1", farbe1.ToString)
        dict.Add("VDIIND", s)
        Return dict
    End Function

    ''' <summary>
    ''' Most cases map a signature to a fixed number. Only 700 searches V110, and the empty cases
    ''' fall through to -1.
    ''' </summary>
    Private Function VDIINDEX_IDH(ordercode As IOrderCode, recordType As String) As Integer
        Dim retValue As Integer = -1
        Select Case recordType
            Case "160"
                ' Unlike QLI, signatures here are compared without upper-casing, so "e1" throws
                ' NotSupportedException.
                Select Case ordercode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey
                    Case "E1"
                        retValue = 1
                    Case "E2"
                        retValue = 2
                    Case "E3"
                        retValue = 3
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "200"
                Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                    Case "1"
                        retValue = 1
                    Case "2"
                        retValue = 2
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "250"

            Case "260"

            Case "300"

            Case "350"

            Case "360"

            Case "400"
                Select Case ordercode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey
                    Case "0"
                        retValue = 1
                    Case "P0"
                        retValue = 2
                    Case "P1"
                        retValue = 3
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "450"

            Case "460"

            Case "500"

            Case "550"

            Case "560"

            Case "700"
                ' The water type is the same signature that sets the 200 index, so the 700 record
                ' always agrees with it.
                Dim waterType = ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                Dim size = ordercode.GetPart("02").GetOption("01").CurrentSignature.SignaturKey
                ' Water type 2 and size 40 give the key "IDH-2-WT/40".
                Dim key = String.Format("IDH-{0}-WT/{1}", waterType, size)
                retValue = V110.V700.Single(Function(record) record.Bezeichnung.Contains(key)).Index

        End Select
        Return retValue
    End Function

    ''' <summary>
    ''' QLI adds LN from the 700 record, KB from the 160 index and a two-way colour.
    ''' </summary>
    Private Function Vars_QLI(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim farbe1 As Integer
        Dim l160 = VDIINDEX_QLI(ordercode, "160")
        Dim l200 = VDIINDEX_QLI(ordercode, "200")
        Dim l250 = VDIINDEX_QLI(ordercode, "250")
        Dim l260 = VDIINDEX_QLI(ordercode, "260")
        Dim l300 = VDIINDEX_QLI(ordercode, "300")
        Dim l350 = VDIINDEX_QLI(ordercode, "350")
        Dim l360 = VDIINDEX_QLI(ordercode, "360")
        Dim l400 = VDIINDEX_QLI(ordercode, "400")
        Dim l450 = VDIINDEX_QLI(ordercode, "450")
        Dim l460 = VDIINDEX_QLI(ordercode, "460")
        Dim l500 As Integer
        Dim l550 As Integer
        Dim l560 As Integer
        Dim l700 = VDIINDEX_QLI(ordercode, "700")
        Dim s = CopyIndexToString(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)
        Dim dict = CopyIndexToDic(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)

        ' CDbl converts element 8 of sArray of V110(l700) using the current culture and throws
        ' InvalidCastException if that text is not numeric.
        Dim ln As Double = CDbl(V110(l700).sArray(8))
        Dim kb As Double
        ' KB is 56 only for the 160 index 1, which comes from the NONE signature. KW gives 0.
        If l160 = 1 Then
            kb = 56
        Else
            kb = 0
        End If
        ' Index 1 or 2 (NONE or G1) gives colour 2. G2 gives 3.
        If l400 <= 2 Then
            farbe1 = 2
        Else
            farbe1 = 3
        End If

        dict.Add("LN", ln.ToString)
        dict.Add("KB", kb.ToString)
        dict.Add("FARBE1", farbe1.ToString)
        dict.Add("VDIIND", s)
        Return dict
    End Function

    ''' <summary>
    ''' The 160 and 400 signatures are upper-cased before matching and the 200 and 300 signatures
    ''' are matched as given. 700 uses the bare signature as a substring key.
    ''' </summary>
    Private Function VDIINDEX_QLI(ordercode As IOrderCode, recordType As String) As Integer
        Dim retValue As Integer = -1
        Select Case recordType
            Case "160"
                Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey.ToUpperInvariant()
                    Case "NONE"
                        retValue = 1
                    Case "KW"
                        retValue = 2
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "200"
                Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                    Case "2"
                        retValue = 1
                    Case "4"
                        retValue = 2
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "250"

            Case "260"

            Case "300"
                Select Case ordercode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey
                    Case "WVL"
                        retValue = 1
                    Case "WVR"
                        retValue = 2
                    Case "WHL"
                        retValue = 3
                    Case "WHR"
                        retValue = 4
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "350"

            Case "360"

            Case "400"
                Select Case ordercode.GetPart("06").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant()
                    Case "NONE"
                        retValue = 1
                    Case "G1"
                        retValue = 2
                    Case "G2"
                        retValue = 3
                    Case Else
                        Throw New NotSupportedException
                End Select

            Case "450"

            Case "460"

            Case "500"

            Case "550"

            Case "560"

            Case "700"
                ' With no brackets or prefix, a short signature can be contained in several names,
                ' and Single then throws.
                Dim key = ordercode.GetPart("02").GetOption("01").CurrentSignature.SignaturKey
                retValue = V110.V700.Single(Function(record) record.Bezeichnung.Contains(key)).Index

        End Select
        Return retValue
    End Function

    ''' <summary>
    ''' E and F come from the 700 record. The two colours come from l400 or from the 450 and 460
    ''' indices.
    ''' </summary>
    Private Function Vars_PL18_CS(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim l160 = VDIINDEX_PL18_CS(ordercode, "160")         ' product line
        Dim l200 = VDIINDEX_PL18_CS(ordercode, "200")         ' water value type group
        Dim l250 = VDIINDEX_PL18_CS(ordercode, "250")         ' water value type
        Dim l260 = VDIINDEX_PL18_CS(ordercode, "260")         ' drain
        Dim l300 = VDIINDEX_PL18_CS(ordercode, "300")         ' wall and floor connenction
        Dim l350 = VDIINDEX_PL18_CS(ordercode, "350")         ' water connection
        Dim l360 = VDIINDEX_PL18_CS(ordercode, "360")         ' water connection
        Dim l400 = VDIINDEX_PL18_CS(ordercode, "400")         ' special use
        Dim l450 = VDIINDEX_PL18_CS(ordercode, "450")         ' operation
        Dim l460 = VDIINDEX_PL18_CS(ordercode, "460")         ' electric connection
        Dim l500 As Integer
        Dim l550 As Integer
        Dim l560 As Integer
        Dim l700 = VDIINDEX_PL18_CS(ordercode, "700")         ' dimensions
        Dim s = CopyIndexToString(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)
        Dim dict = CopyIndexToDic(l160,
                                l200, l250, l260, l300, l350, l360, l400, l450, l460,
                                l500, l550, l560, l700)

        ' aryIndex1 is indexed by the 450 index and aryIndex2 by the 460 index. They hold 22 and 3
        ' entries.
        Dim aryIndex1 = {1, 164, 174, 188, 219, 220, 221, 223, 224, 226, 228, 38, 65, 77, 99, 109, 111, 132, 163, 190, 200, 222}
        Dim aryIndex2 = {223, 224, 226}

        ' E and F are the values VdiRWert gives for columns 5 and 6 of the 700 record, unlike
        ' DID_E2, where offsets are added.
        Dim e As Double = VdiRWert("700", l700, 5)
        Dim f As Double = VdiRWert("700", l700, 6)

        'special Use
        '-----------
        Dim farbe1 As Integer
        Dim farbe2 As Integer

        ' The 400 index 1 overrides both lookups with fixed colours 1 and 222.
        If l400 = 1 Then
            farbe1 = 1
            farbe2 = 222
        Else
            ' s and dict were built above, so resetting l450 and l460 here changes only the colour
            ' lookup, not VDIIND or the copied indices. An index outside its table, such as 460 index
            ' 3 or -1, leaves the colour at 0.
            If l450 = 0 Then
                l450 = 1
            End If
            ' For example, a 450 index of 0 becomes 1 and gives 164, and 3 gives 188.
            If l450 < aryIndex1.Length Then farbe1 = aryIndex1(l450)
            If l460 = 0 Then
                l460 = 1
            End If
            ' For example, a 460 index of 0 becomes 1 and gives 224, and 2 gives 226.
            If l460 >= 0 AndAlso l460 < aryIndex2.Length Then farbe2 = aryIndex2(l460)
        End If
        dict.Add("E", e.ToString)
        dict.Add("F", f.ToString)
        dict.Add("FARBE1", farbe1.ToString)
        dict.Add("FARBE2", farbe2.ToString)

        dict.Add("VDIIND", s)
        Return dict
    End Function

End Class
