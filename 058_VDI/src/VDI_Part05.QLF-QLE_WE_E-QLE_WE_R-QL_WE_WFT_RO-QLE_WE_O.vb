' Turns an order code for several QL product variants into VDI record indices, and then into the
' placeholder dictionaries built from them. Each Vars_ method asks a matching VDIINDEX_ resolver
' for one index per record type: 160 through 700, plus the 710 sub-tables. It passes fourteen of
' these indices to CopyIndexToString and CopyIndexToDic to get the VDIIND string and the base
' dictionary. It then adds values that are specific to the variant, either read from V110 or fixed
' in code. The 700 index must be resolved first, because every 710 measure is read from the V110
' row at that index.
Imports CYSADEX
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Product
Imports CYSADEX.Tools.Reflection
Imports CYSADEX.Tools.Xml
Imports CYSADEX.Tools.XsdValidation
Imports VDI100

Partial Public Class VDI_Part05 : Inherits VDI

    'QL - Flanschdichtung
    Private Function VDIINDEX_QLF(ordercode As IOrderCode, recordType As String) As Integer

        ' Record types 250 and 260, and any type not listed here, such as 460, leave the Select
        ' without a Return. The function then returns Integer's default 0, not -1.
        Select Case recordType
            Case "160"
                '(feste Länge FL - Feste Flanschlänge FL 60 mm => in Dialog festgelegt; fix)
                Return -1
            ' Single throws if no entry in V200, or more than one, has the option's presentation
            ' wrapped in square brackets as its text.
            Case "200"
                '(verstellbar UL 120 mm [VDI200]) "01"-"02" - Ausführung Laufringkupplung: verstellbar; mittige Ausführung
                Return V110.V200.Single(Function(vdi200) (vdi200.StrukturEntriesText = String.Format("[{0}]", ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation))).Index
            Case "250"
                'Prävention "-" - Prävention 
            Case "260"
                'Kennzeichnung "-" - Kennzeichnung
            Case "300"
                'Ölqualität [VDI300] "01" - Ölstandsglas
                Return V110.V300.Single(Function(vdi300) (vdi300.StrukturEntriesText = String.Format("[{0}]", ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation))).Index
            Case "350"
                'Abnahme "-" - ---
                Return -1
            Case "360"
                'Dokumentation "-" "-" - ---
                Return -1
            ' The colour is taken from part 05 option 01 and matched with the same bracket
            ' wrapping as 200 and 300.
            Case "400"
                '(Farbe [VDI400]) -> "RAL1249_gelb" (Farbe 1249) [VDI400]            
                Return V110.V400.Single(Function(vdi400) (vdi400.StrukturEntriesText = String.Format("[{0}]", ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation))).Index
            ' The head variant is only resolved when the colour option is P1. It re-resolves the
            ' 400 index and searches only that colour entry's V450 children. A missing head gives
            ' -1 rather than an exception.
            Case "450"
                '(Kopfausführung [VDI400]) 04 - 
                If ordercode.GetPart("05").GetOption("01").CurrentPresentation = "P1" Then
                    Dim entry400 = V110.V400(VDIINDEX_QLF(ordercode, "400"))
                    Dim kopf = ordercode.GetPart("05").GetOption("02").CurrentPresentation
                    Dim entry450 = entry400.V450.SingleOrDefault(Function(vdi450) (vdi450.StrukturEntriesText = kopf))
                    Return If(entry450 IsNot Nothing, entry450.Index, -1)
                End If
                Return -1
            ' The key is the two option presentations of part 02 joined by "x". For example, "450"
            ' and "300" are looked up as "450x300".
            Case "700"
                Return V110.V700.Single(Function(vdi700) (vdi700.StrukturEntriesText = String.Format("{0}x{1}", ordercode.GetPart("02").GetOption("01").CurrentPresentation, ordercode.GetPart("02").GetOption("02").CurrentPresentation))).Index
            ' This depends on the 700 resolution. Single needs exactly one non-Nothing entry in
            ' that row's V71001 list.
            Case "710.01"
                'COP:

                Return V110(VDIINDEX_QLF(ordercode, "700")).V71001.Single(Function(v) (Not (v Is Nothing))).Index

        End Select
    End Function


    ''' <summary>
    ''' Builds the QLF dictionary. It adds size keys derived from the 700 record and idx700, 0/1
    ''' flags from the 200 and 300 choices, and a pair of colour codes chosen by the 400 and 450
    ''' indices.
    ''' </summary>
    Private Function Vars_QLF(ordercode As IOrderCode) As Dictionary(Of String, String)

        Dim idx160 = VDIINDEX_QLF(ordercode, "160")
        Dim idx200 = VDIINDEX_QLF(ordercode, "200")
        Dim idx250 = VDIINDEX_QLF(ordercode, "250")
        Dim idx260 = VDIINDEX_QLF(ordercode, "260")
        Dim idx300 = VDIINDEX_QLF(ordercode, "300")
        Dim idx350 = VDIINDEX_QLF(ordercode, "350")
        Dim idx360 = VDIINDEX_QLF(ordercode, "360")
        Dim idx400 = VDIINDEX_QLF(ordercode, "400")
        Dim idx450 = VDIINDEX_QLF(ordercode, "450")
        ' The QLF resolver has no case for 460, so this is 0.
        Dim idx460 = VDIINDEX_QLF(ordercode, "460")
        ' These three are never assigned, so they reach the copy helpers as 0.
        Dim idx500 As Integer
        Dim idx550 As Integer
        Dim idx560 As Integer
        Dim idx700 = VDIINDEX_QLF(ordercode, "700")
        Dim idx710_01 = VDIINDEX_QLF(ordercode, "710.01")

        Dim VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450,
            idx460, idx500, idx550, idx560, idx700)


        Dim dict As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450,
            idx460, idx500, idx550, idx560, idx700)
        Dim PkD, B, BH, T1, T4 As Double
        Dim O, U, E, D, BT1, BT4 As Integer

        ' A capacity of 42 matches the two 21-entry blocks added below.
        Dim VDIRIndex As List(Of Integer) = New List(Of Integer)(42)

        ' Columns 6 and 7 of the chosen 700 record. PkD is published under key "B" and BH under
        ' "H".
        PkD = Me.VdiRWert("700", idx700, 6)
        BH = Me.VdiRWert("700", idx700, 7)

        ' Only these six PkD values set B, which is published as "B4". Any other PkD leaves B at
        ' 0. For example, PkD 750 gives B 625.
        If PkD = 300 Then B = 160
        If PkD = 450 Then B = 300
        If PkD = 600 Then B = 360
        If PkD = 750 Then B = 625
        If PkD = 1000 Then B = 715
        If PkD = 1250 Then B = 890

        ' The three bands cover every integer. Below 5 or exactly 6 gives 185/80. 5, 7 to 13 and
        ' 15 give 235/150. 14 or above 15 gives 287/200.
        If idx700 < 5 OrElse idx700 = 6 Then
            T1 = 185
            T4 = 80
        ElseIf (idx700 > 6 AndAlso idx700 < 14) OrElse idx700 = 5 OrElse idx700 = 15 Then
            T1 = 235
            T4 = 150
        ElseIf idx700 > 15 OrElse idx700 = 14 Then
            T1 = 287
            T4 = 200
        End If

        ' O and U are exclusive flags. idx300 = 1 sets O, 2 sets U, and any other value, including
        ' 0 or -1, leaves both at 0.
        If idx300 = 1 Then
            O = 1 : U = 0
        ElseIf idx300 = 2 Then
            O = 0 : U = 1
        End If

        ' Same pattern as O/U: idx200 = 1 sets E, 2 sets D, and anything else leaves both at 0.
        If idx200 = 1 Then
            E = 1 : D = 0
        ElseIf idx200 = 2 Then
            E = 0 : D = 1
        End If

        ' Colour 1 uses the fixed pair 227/459. This is the same pair as the ninth entry of each
        ' block below.
        If idx400 = 1 Then
            BT1 = 227 : BT4 = 459
        End If
        If idx400 = 2 Then
            ' The first block holds FARBERAL1 codes and the second holds FARBESCHATTIERUNG1 codes.
            ' They are paired by position: entry n of the first block has its partner at n + 21.
            VDIRIndex.AddRange(New Integer() {165, 175, 189, 220, 221, 222, 224, 225, 227, 229, 38, 65, 77, 99, 109, 111, 132, 164, 191, 201, 223})
            VDIRIndex.AddRange(New Integer() {397, 407, 421, 452, 453, 454, 456, 457, 459, 461, 270, 297, 309, 331, 341, 343, 364, 396, 423, 433, 455})
            ' A head index of 0 is treated as the first entry, and -1 falls back to the 227/459
            ' pair. Values above 21 make VDIRIndex throw ArgumentOutOfRangeException.
            If idx450 = 0 Then idx450 = 1
            If idx450 = -1 Then
                BT1 = 227 : BT4 = 459
            Else
                ' For example, idx450 = 3 gives BT1 = VDIRIndex(2) = 189 and BT4 = VDIRIndex(23) =
                ' 421. Any idx400 other than 1 or 2 leaves both at 0.
                BT1 = VDIRIndex(idx450 - 1) : BT4 = VDIRIndex(idx450 + 21 - 1)
            End If
        End If

        ' Dictionary.Add throws ArgumentException on a duplicate key, so none of these keys may
        ' already come from CopyIndexToDic.
        dict.Add("B", PkD.ToString())
        dict.Add("B4", B.ToString())
        dict.Add("H", BH.ToString())
        dict.Add("T1", T1.ToString())
        dict.Add("T4", T4.ToString())
        ' I71 carries the 710.01 index. The other 710 entries are not used for QLF.
        dict.Add("I71", idx710_01.ToString())
        dict.Add("FARBERAL1", BT1.ToString())
        dict.Add("FARBESCHATTIERUNG1", BT4.ToString())
        dict.Add("O", O.ToString())
        dict.Add("U", U.ToString())
        dict.Add("E", E.ToString())
        dict.Add("D", D.ToString())

        dict.Add("VDIIND", VDIIND)

        Return dict
    End Function

    ''' <summary>
    ''' Builds the QLE_WE_E dictionary. Five measures are read from the 710.11 to 710.15 entries of
    ''' row idx700, and the 400 and 450 indices are published as the two colour values.
    ''' </summary>
    Private Function Vars_QLE_WE_E(orderCode As IOrderCode) As Dictionary(Of String, String)

        Dim idx160 = VDIINDEX_QL_WE_E(orderCode, "160")
        Dim idx200 = VDIINDEX_QL_WE_E(orderCode, "200")
        Dim idx250 = VDIINDEX_QL_WE_E(orderCode, "250")
        Dim idx260 = VDIINDEX_QL_WE_E(orderCode, "260")
        Dim idx300 = VDIINDEX_QL_WE_E(orderCode, "300")
        Dim idx350 = VDIINDEX_QL_WE_E(orderCode, "350")
        Dim idx360 = VDIINDEX_QL_WE_E(orderCode, "360")
        Dim idx400 = VDIINDEX_QL_WE_E(orderCode, "400")
        Dim idx450 = VDIINDEX_QL_WE_E(orderCode, "450")
        Dim idx460 = VDIINDEX_QL_WE_E(orderCode, "460")
        Dim idx500 = VDIINDEX_QL_WE_E(orderCode, "500")
        Dim idx550 = VDIINDEX_QL_WE_E(orderCode, "550")
        Dim idx560 = VDIINDEX_QL_WE_E(orderCode, "560")
        Dim idx700 = VDIINDEX_QL_WE_E(orderCode, "700")
        Dim idx710_11 = VDIINDEX_QL_WE_E(orderCode, "710.11")
        Dim idx710_12 = VDIINDEX_QL_WE_E(orderCode, "710.12")
        Dim idx710_13 = VDIINDEX_QL_WE_E(orderCode, "710.13")
        Dim idx710_14 = VDIINDEX_QL_WE_E(orderCode, "710.14")
        Dim idx710_15 = VDIINDEX_QL_WE_E(orderCode, "710.15")

        Dim VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)
        Dim dict As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)
        Dim BL, BH, BT, AH, AT, H, ID, RD, FARBE1, FARBE2, COP As Double

        ' Each measure is the third field of the chosen sub-table entry. CDbl parses it with the
        ' current culture and throws on text that is not numeric.
        BL = CDbl(Me.V110(idx700).V71011(idx710_11).sArray(2))
        BH = CDbl(Me.V110(idx700).V71012(idx710_12).sArray(2))
        BT = CDbl(Me.V110(idx700).V71013(idx710_13).sArray(2))
        AH = CDbl(Me.V110(idx700).V71014(idx710_14).sArray(2))
        AT = CDbl(Me.V110(idx700).V71015(idx710_15).sArray(2))

        ' H is a fixed 100 here, while QLE_WE_R derives it from D.
        H = 100
        ' The colour keys get the raw 400 and 450 indices, not colour codes.
        FARBE1 = idx400
        FARBE2 = idx450

        dict.Add("BL", BL.ToString())
        dict.Add("BH", BH.ToString())
        dict.Add("BT", BT.ToString())
        ' AH is published under key "B" and AT under key "A".
        dict.Add("B", AH.ToString())
        dict.Add("A", AT.ToString())
        dict.Add("H", H.ToString())
        dict.Add("FARBE1", FARBE1.ToString())
        dict.Add("FARBE2", FARBE2.ToString())

        dict.Add("VDIIND", VDIIND)

        Return dict
    End Function

    ''' <summary>
    ''' Builds the QLE_WE_R dictionary with the WFT_RO resolver. That resolver always returns 700 =
    ''' 1, so every measure comes from V110(1). Only 710.11 to 710.14 are read.
    ''' </summary>
    Private Function Vars_QLE_WE_R(orderCode As IOrderCode) As Dictionary(Of String, String)

        Dim idx160 = VDIINDEX_QL_WE_WFT_RO(orderCode, "160")
        Dim idx200 = VDIINDEX_QL_WE_WFT_RO(orderCode, "200")
        Dim idx250 = VDIINDEX_QL_WE_WFT_RO(orderCode, "250")
        Dim idx260 = VDIINDEX_QL_WE_WFT_RO(orderCode, "260")
        Dim idx300 = VDIINDEX_QL_WE_WFT_RO(orderCode, "300")
        Dim idx350 = VDIINDEX_QL_WE_WFT_RO(orderCode, "350")
        Dim idx360 = VDIINDEX_QL_WE_WFT_RO(orderCode, "360")
        Dim idx400 = VDIINDEX_QL_WE_WFT_RO(orderCode, "400")
        Dim idx450 = VDIINDEX_QL_WE_WFT_RO(orderCode, "450")
        Dim idx460 = VDIINDEX_QL_WE_WFT_RO(orderCode, "460")
        Dim idx500 = VDIINDEX_QL_WE_WFT_RO(orderCode, "500")
        Dim idx550 = VDIINDEX_QL_WE_WFT_RO(orderCode, "550")
        Dim idx560 = VDIINDEX_QL_WE_WFT_RO(orderCode, "560")
        Dim idx700 = VDIINDEX_QL_WE_WFT_RO(orderCode, "700")
        Dim idx710_11 = VDIINDEX_QL_WE_WFT_RO(orderCode, "710.11")
        Dim idx710_12 = VDIINDEX_QL_WE_WFT_RO(orderCode, "710.12")
        Dim idx710_13 = VDIINDEX_QL_WE_WFT_RO(orderCode, "710.13")
        Dim idx710_14 = VDIINDEX_QL_WE_WFT_RO(orderCode, "710.14")
        Dim idx710_15 = VDIINDEX_QL_WE_WFT_RO(orderCode, "710.15")

        Dim VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350,
                            idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)
        Dim dict As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350,
                            idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)

        Dim BL, BH, BT, DN, D, H, FARBE1, FARBE2 As Double

        BL = CDbl(Me.V110(idx700).V71011(idx710_11).sArray(2))
        BH = CDbl(Me.V110(idx700).V71012(idx710_12).sArray(2))
        BT = CDbl(Me.V110(idx700).V71013(idx710_13).sArray(2))
        DN = CDbl(Me.V110(idx700).V71014(idx710_14).sArray(2))
        ' D is DN minus 2, and H steps from 50 to 60 once D exceeds 160. DN 163 gives D 161 and H
        ' 60, while DN 162 gives D 160 and H 50.
        D = DN - 2
        H = 50
        If D > 160 Then H = 60
        FARBE1 = idx400
        FARBE2 = idx450

        dict.Add("BL", BL.ToString())
        dict.Add("BH", BH.ToString())
        dict.Add("BT", BT.ToString())
        dict.Add("DN", DN.ToString())
        dict.Add("D", D.ToString())
        dict.Add("H", H.ToString())
        dict.Add("FARBE1", FARBE1.ToString())
        dict.Add("FARBE2", FARBE2.ToString())

        dict.Add("VDIIND", VDIIND)

        Return dict
    End Function

    ''' <summary>
    ''' Resolves a record index from the two "-" segments of part 1's presentation. It returns -1
    ''' for every record type without an assignment or whose lookup finds nothing.
    ''' </summary>
    Private Function VDIINDEX_QL_WE_WFT_RO(ordercode As IOrderCode, Satzart As String) As Integer

        Dim VDIINDEX As Integer = -1
        Dim idx0 = ordercode.GetPart(0).CurrentPresentation.Split("-")

        ' Part 1's presentation must have at least two "-" segments, or the (1) index throws. For
        ' example, "12x34x5-40x60" gives ID_IDX {"12","34","5"} and RD_IDX {"40","60"}.
        Dim ID_IDX = ordercode.GetPart(1).CurrentPresentation.Split("-")(0).Split("x")
        Dim RD_IDX = ordercode.GetPart(1).CurrentPresentation.Split("-")(1).Split("x")
        Dim bk As Boolean

        ' The loop makes exactly one pass. bk is set True first, and each failed lookup leaves
        ' through Exit Do, which skips Loop Until.
        Do
            bk = True
            Select Case Satzart
                Case "160" 'festeL.WDehnelement
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    ' The first "x" piece of the second segment is taken as the number itself, 40
                    ' in the example above. CInt throws if it is not numeric.
                    VDIINDEX = CInt(ordercode.GetPart(1).CurrentPresentation.Split("-")(1).Split("x")(0))
                Case "350"
                Case "360"
                Case "400" '(Farbe)
                    ' Colour, head and 700 get fixed indices, 11, 21 and 1, whatever the order
                    ' code holds.
                    VDIINDEX = 11
                Case "450" 'Kopfausführung 
                    VDIINDEX = 21
                Case "460" 'Leerschlauchrichtung
                Case "500" 'Freiraum
                Case "550" 'Wärmetauscher
                Case "560" 'Datenexport
                Case "700" 'KOP
                    VDIINDEX = 1
                Case "710.11"
                    With New With {.ID = ID_IDX(0)}
                        ' Any followed by First takes the first matching entry and tolerates
                        ' duplicates, where Single would throw. No match ends the method with -1.
                        Dim entry = If(V110(1).V71011.Any(Function(vdi71011) (vdi71011.StrukturEntriesText = .ID)), V110(1).V71011.First(Function(vdi71011) (vdi71011.StrukturEntriesText = .ID)), Nothing)
                        If VBLang.IsNothing(entry) Then bk = False : Exit Do Else VDIINDEX = entry.Index
                    End With
                Case "710.12"
                    With New With {.RD = ID_IDX(1)}
                        Dim entry = If(V110(1).V71012.Any(Function(vdi71012) (vdi71012.StrukturEntriesText = .RD)), V110(1).V71012.First(Function(vdi71012) (vdi71012.StrukturEntriesText = .RD)), Nothing)
                        If VBLang.IsNothing(entry) Then bk = False : Exit Do Else VDIINDEX = entry.Index
                    End With
                Case "710.13"
                    With New With {.Farbe = ID_IDX(2)}
                        Dim entry = If(V110(1).V71013.Any(Function(vdi71013) (vdi71013.StrukturEntriesText = .Farbe)), V110(1).V71013.First(Function(vdi71013) (vdi71013.StrukturEntriesText = .Farbe)), Nothing)
                        If VBLang.IsNothing(entry) Then bk = False : Exit Do Else VDIINDEX = entry.Index
                    End With
                ' This lookup uses the second "x" piece of the second segment, "60" in the
                ' example. A miss leaves -1 without Exit Do, which gives the same result.
                Case "710.14"
                    With New With {.Farbe = RD_IDX(1)}
                        Dim entry = If(V110(1).V71014.Any(Function(vdi71014) (vdi71014.StrukturEntriesText = .Farbe)), V110(1).V71014.First(Function(vdi71014) (vdi71014.StrukturEntriesText = .Farbe)), Nothing)
                        If Not VBLang.IsNothing(entry) Then VDIINDEX = entry.Index
                    End With
                Case "710.15"
                    'COP
            End Select
        Loop Until bk
        Return VDIINDEX
    End Function


    ''' <summary>
    ''' Builds the QLE_WE_O dictionary. Only BL and BH come from the 710.11 and 710.12 entries of
    ''' row idx700, BT is fixed, and the colour keys carry the raw 400 and 450 indices.
    ''' </summary>
    Private Function Vars_QLE_WE_O(orderCode As IOrderCode) As Dictionary(Of String, String)

        Dim idx160 = VDIINDEX_QL_WE_O(orderCode, "160")
        Dim idx200 = VDIINDEX_QL_WE_O(orderCode, "200")
        Dim idx250 = VDIINDEX_QL_WE_O(orderCode, "250")
        Dim idx260 = VDIINDEX_QL_WE_O(orderCode, "260")
        Dim idx300 = VDIINDEX_QL_WE_O(orderCode, "300")
        Dim idx350 = VDIINDEX_QL_WE_O(orderCode, "350")
        Dim idx360 = VDIINDEX_QL_WE_O(orderCode, "360")
        Dim idx400 = VDIINDEX_QL_WE_O(orderCode, "400")
        Dim idx450 = VDIINDEX_QL_WE_O(orderCode, "450")
        Dim idx460 = VDIINDEX_QL_WE_O(orderCode, "460")
        Dim idx500 = VDIINDEX_QL_WE_O(orderCode, "500")
        Dim idx550 = VDIINDEX_QL_WE_O(orderCode, "550")
        Dim idx560 = VDIINDEX_QL_WE_O(orderCode, "560")
        Dim idx700 = VDIINDEX_QL_WE_O(orderCode, "700")
        Dim idx710_11 = VDIINDEX_QL_WE_O(orderCode, "710.11")
        Dim idx710_12 = VDIINDEX_QL_WE_O(orderCode, "710.12")
        Dim VDIIND = CopyIndexToString(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)
        Dim dict As Dictionary(Of String, String) = CopyIndexToDic(idx160, idx200, idx250, idx260, idx300, idx350, idx360, idx400, idx450, idx460, idx500, idx550, idx560, idx700)
        Dim BL, BH, BT, AH, AT, H, ID, RD, FARBE1, FARBE2, COP As Double

        ' Only the 710.11 and 710.12 indices are resolved for this variant. BT is a constant 37
        ' rather than a value read from V71013.
        BL = CDbl(Me.V110(idx700).V71011(idx710_11).sArray(2))
        BH = CDbl(Me.V110(idx700).V71012(idx710_12).sArray(2))

        BT = 37

        FARBE1 = idx400
        FARBE2 = idx450

        dict.Add("BL", BL.ToString())
        dict.Add("BH", BH.ToString())
        dict.Add("BT", BT.ToString())
        dict.Add("FARBE1", FARBE1.ToString())
        dict.Add("FARBE2", FARBE2.ToString())

        dict.Add("VDIIND", VDIIND)
        Return dict

    End Function

End Class
