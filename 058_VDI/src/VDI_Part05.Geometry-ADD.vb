' Builds two kinds of output for the VDI data held in V110: a list of file names for the chosen
' entries, and a dictionary of named variables for an order code. Getfiles walks the V160, V200
' and V300 collections, plus the V250, V260, V350 and V360 children of the chosen V200 and V300
' items. For each chosen item whose first entry exists, it adds that entry's variant to the name.
' GeoMetrie first tries the new order code path and otherwise picks a series-specific Vars_
' function. Vars_ADD resolves fourteen section indices, copies them into the result, then adds
' dimension values from the chosen V700 row.
Imports CYSADEX.Business.Product.BusinessLayer
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Each index in DicIndex selects one item of its collection, and zero or less means no item is
    ''' chosen for that section. For each chosen item only element (1) of its first array is used.
    ''' Every name has the form "{V110("00")}-900-{variant}", so "X" and a variant "Y" give
    ''' "X-900-Y".
    ''' </summary>
    Protected Overrides Function Getfiles(ByVal DicIndex As Dictionary(Of eVDIIndex, Integer)) As List(Of String)
        Dim List As New List(Of String)
        ' I160 is read with the indexer, so DicIndex must contain every eVDIIndex key used below
        ' or a KeyNotFoundException is thrown.
        If DicIndex(eVDIIndex.I160) > 0 Then
            If Not IsNothing(V110.V160(DicIndex(eVDIIndex.I160))) AndAlso Not IsNothing(V110.V160(DicIndex(eVDIIndex.I160)).V16001) Then
                If V110.V160(DicIndex(eVDIIndex.I160)).V16001.Length > 0 Then
                    If Not IsNothing(V110.V160(DicIndex(eVDIIndex.I160)).V16001(1)) Then
                        List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V160(DicIndex(eVDIIndex.I160)).V16001(1).GetVariante))
                    End If
                End If
            End If
        End If

        ' The V250 and V260 checks sit inside this block because they index into the chosen V200
        ' item. With I200 at zero they are skipped even when their own index is positive.
        If DicIndex(eVDIIndex.I200) > 0 Then
            If Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200))) AndAlso Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V20001) Then
                If V110.V200(DicIndex(eVDIIndex.I200)).V20001.Length > 0 Then
                    If Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V20001(1)) Then
                        List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).GetVariante))
                    End If
                End If
            End If

            ' Only the chosen V250 item and its V25001 array are tested for Nothing here. The
            ' parent V200 item is indexed again without a Nothing check.
            If DicIndex(eVDIIndex.I250) > 0 Then
                If Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250))) AndAlso Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001) Then
                    If V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001.Length > 0 Then
                        If Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1)) Then
                            List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1).GetVariante))
                        End If
                    End If
                End If
            End If

            If DicIndex(eVDIIndex.I260) > 0 Then
                ' Unlike the V250 branch, this first requires the V260 collection of the chosen
                ' V200 item to be non-empty before it is indexed.
                If V110.V200(DicIndex(eVDIIndex.I200)).V260.Length > 0 AndAlso Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260))) AndAlso Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001) Then
                    If V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001.Length > 0 Then
                        If Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001(1)) Then
                            List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001(1).GetVariante))
                        End If
                    End If
                End If
            End If
        End If

        ' Same pattern as the V200 block: the V350 and V360 branches are nested because they read
        ' children of the chosen V300 item.
        If DicIndex(eVDIIndex.I300) > 0 Then
            If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300))) AndAlso Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V30001) Then
                If V110.V300(DicIndex(eVDIIndex.I300)).V30001.Length > 0 Then
                    If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V30001(1)) Then
                        List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).GetVariante))
                    End If
                End If
            End If

            ' The parent V300 item is looked up again here without the Nothing test used just
            ' above.
            If DicIndex(eVDIIndex.I350) > 0 Then
                If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350))) AndAlso Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001) Then
                    If V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001.Length > 0 Then
                        If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001(1)) Then
                            List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001(1).GetVariante))
                        End If
                    End If
                End If
            End If

            If DicIndex(eVDIIndex.I360) > 0 Then
                ' As with V260, the V360 collection must have at least one element before the
                ' chosen index is read.
                If V110.V300(DicIndex(eVDIIndex.I300)).V360.Length > 0 AndAlso Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V360(DicIndex(eVDIIndex.I360))) AndAlso Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V360(DicIndex(eVDIIndex.I360)).V36001) Then
                    If V110.V300(DicIndex(eVDIIndex.I300)).V360(DicIndex(eVDIIndex.I360)).V36001.Length > 0 Then
                        If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V360(DicIndex(eVDIIndex.I360)).V36001(1)) Then
                            List.Add(String.Format("{0}-900-{1}", V110("00"), V110.V300(DicIndex(eVDIIndex.I300)).V360(DicIndex(eVDIIndex.I360)).V36001(1).GetVariante))
                        End If
                    End If
                End If
            End If
        End If

        ' Names appear in the fixed order 160, 200, 250, 260, 300, 350, 360, with at most seven
        ' entries. The list is empty when nothing qualifies, and duplicate names are kept.
        Return List
    End Function
    ''' <summary>
    ''' A new-style order code whose variables resolve returns at once. Every other order code falls
    ''' through to the series dispatch below.
    ''' </summary>
    Protected Overrides Function GeoMetrie(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal vdi800 As String) As Dictionary(Of String, String)

#Region " for new Ordercode aprouch"
        Dim DicVar As Dictionary(Of String, String) = Nothing
        ' CType throws InvalidCastException if an order code reports IsNewOrderCode but is not a
        ' Tools.OrderCode.OrdercodeAdapter.
        If ordercode.IsNewOrderCode Then
            Dim Newordercode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
            ' When TryGetVariables returns False the method does not return here and continues to
            ' the series checks.
            If TryGetVariables(Newordercode, DicVar) Then
                Return DicVar
            End If
        End If

#End Region


        ' Select Case True tests each case top to bottom and runs only the first that is True, so
        ' case order decides which Vars_ function wins. For example, a Serie of "ADD-2014" reaches
        ' Vars_ADD at the first case. When no case matches, DicVar is returned with whatever value
        ' it already holds.
        Select Case True
            Case ordercode.Serie = "ADD" OrElse ordercode.Serie = "ADD-2014"
                DicVar = Vars_ADD(ordercode)
            Case ordercode.Serie = "AIRNAMIC" OrElse ordercode.Serie = "AIRNAMIC-2014"
                DicVar = Vars_AIRNAMIC(ordercode)
            Case ordercode.Serie = "DCS" OrElse ordercode.Serie = "DCS-2014"
                DicVar = Vars_DCS(ordercode)
            Case ordercode.Serie = "FD" OrElse ordercode.Serie = "FD-2014"
                DicVar = Vars_FD(ordercode)
            Case ordercode.Serie = "FDE" OrElse ordercode.Serie = "FDE-2014"
                DicVar = Vars_FDE(ordercode)
            Case ordercode.Serie = "RA" OrElse ordercode.Serie = "RA-2014"
                DicVar = Vars_RA(ordercode)
            Case ordercode.Serie = "RFD" OrElse ordercode.Serie = "RFD-2014"
                DicVar = Vars_RFD(ordercode)
            Case ordercode.Serie = "TDF" OrElse ordercode.Serie = "TDF-2014"
                DicVar = Vars_TDF(ordercode)
            Case ordercode.Serie = "TDV" OrElse ordercode.Serie = "TDV-2014"
                DicVar = Vars_TDV(ordercode)
            Case ordercode.Serie = "VDW" OrElse ordercode.Serie = "VDW-2014"
                DicVar = Vars_VDW(ordercode)
            Case ordercode.Serie = "WD" OrElse ordercode.Serie = "WD-2014"
                DicVar = Vars_WD(ordercode)
            Case ordercode.Serie = "XARTO" OrElse ordercode.Serie = "XARTO-2014"
                DicVar = Vars_XARTO(ordercode)
            Case ordercode.Serie = "VD" OrElse ordercode.Serie = "VD-2014"
                DicVar = Vars_VD(ordercode)
            Case ordercode.Serie = "VDL" OrElse ordercode.Serie = "VDL-2014"
                DicVar = Vars_VDL(ordercode)
            ' Here the two accepted series are "ADLQ" and "DLQ", not a name paired with its
            ' "-2014" form.
            Case ordercode.Serie = "ADLQ" OrElse ordercode.Serie = "DLQ"
                DicVar = Vars_ADLQ(ordercode)
            Case ordercode.Serie = "HCF"
                DicVar = Vars_HCF(ordercode)
            Case ordercode.Serie = "ADLR" OrElse ordercode.Serie = "ADLR-2014"
                DicVar = Vars_ADLR(ordercode)
            Case ordercode.Serie = "DLQL" OrElse ordercode.Serie = "DLQL-2014"
                DicVar = Vars_DLQL(ordercode)
            Case ordercode.Serie = "PASS"
                DicVar = Vars_PASS(ordercode)
            Case ordercode.Serie = "PCD"
                DicVar = Vars_PCD(ordercode)
            Case ordercode.Serie = "VDR" OrElse ordercode.Serie = "VDR-2014"
                DicVar = Vars_VDR(ordercode)
            Case ordercode.Serie = "W"
                DicVar = Vars_W(ordercode)
            Case ordercode.Serie = "HKS"
                DicVar = Vars_HKS(ordercode)
            Case ordercode.Serie = "SB"
                DicVar = Vars_SB(ordercode)
            Case ordercode.Serie = "VSD15" OrElse ordercode.Serie = "VSD15-2014"
                DicVar = Vars_VSD15(ordercode)
            Case ordercode.Serie = "VSD35" OrElse ordercode.Serie = "VSD35-2014"
                DicVar = Vars_VSD35(ordercode)
            Case ordercode.Serie = "VSD50" OrElse ordercode.Serie = "VSD50-2014"
                DicVar = Vars_VSD50(ordercode)
            Case ordercode.Serie = "ASL" OrElse ordercode.Serie = "SL"
                DicVar = Vars_ASL(ordercode)
            Case ordercode.Serie = "AT"
                DicVar = Vars_AT(ordercode)
            Case ordercode.Serie = "VAT"
                DicVar = Vars_VAT(ordercode)
            Case ordercode.Serie = "AH"
                DicVar = Vars_AH(ordercode)
            Case ordercode.Serie = "AF"
                DicVar = Vars_AF(ordercode)
            Case ordercode.Serie = "AWT"
                DicVar = Vars_AWT(ordercode)
            Case ordercode.Serie = "TR"
                DicVar = Vars_TR(ordercode)
            Case ordercode.Serie = "TRS"
                DicVar = Vars_TRS(ordercode)
            ' This and the other ToString tests match a prefix of the whole order code string, not
            ' the Serie value compared elsewhere.
            Case ordercode.ToString.StartsWith("DUK-F")
                DicVar = Vars_DUKF(ordercode)
            Case ordercode.ToString.StartsWith("DUK-V")
                DicVar = Vars_DUKV(ordercode)
            Case ordercode.Serie = "TJN" OrElse ordercode.Serie = "TJN-2014"
                DicVar = Vars_TJN(ordercode)
            ' The QL cases compare prefixes of Part(eOrderCodePart.Serie). "QL-WFT-E" does not
            ' start with "QL-WF-E" because the sixth character differs, so the two cases do not
            ' overlap.
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WE-E")
                DicVar = Vars_QL_WE_E(ordercode)
            ' Order codes starting "QL-WE-R" are routed to Vars_QL_WE_WFT_RO.
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WE-R")
                DicVar = Vars_QL_WE_WFT_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WE-O")
                DicVar = Vars_QL_WE_O(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WF-E")
                DicVar = Vars_QL_WF_E(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WF-R")
                DicVar = Vars_QL_WF_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WR-RO")
                DicVar = Vars_QL_WR_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WH-RO")
                DicVar = Vars_QL_WH_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WV-RO")
                DicVar = Vars_QL_WV_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WS-RO")
                DicVar = Vars_QL_WS_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WFM-EO")
                DicVar = Vars_QL_WFM_EO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WFT-E")
                DicVar = Vars_QL_WFT_E(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WFT-RO")
                DicVar = Vars_QL_WFT_RO(ordercode)
            Case ordercode.Part(eOrderCodePart.Serie).StartsWith("QL-WQT-RO")
                DicVar = Vars_QL_WQT_RO(ordercode)
            ' DR30 is matched as a prefix of Serie, so any series starting with those four
            ' characters goes to Vars_DR30.
            Case ordercode.Serie.StartsWith("DR30")
                DicVar = Vars_DR30(ordercode)
            Case ordercode.Serie = "DID300B"
                DicVar = Vars_DID300B(ordercode)
            Case ordercode.Serie = "DID312"
                DicVar = Vars_DID312(ordercode)
            Case ordercode.Serie = "DID600B-L"
                DicVar = Vars_DID600B(ordercode)
            Case ordercode.Serie = "DID632"
                DicVar = Vars_DID632(ordercode)
            Case ordercode.Serie = "DID604"
                DicVar = Vars_DID604(ordercode)
            Case ordercode.Serie = "DID-E"
                DicVar = Vars_DIDE(ordercode)
            Case ordercode.Serie = "DID-R"
                DicVar = Vars_DIDR(ordercode)
            Case ordercode.Serie = "IDH"
                DicVar = Vars_IDH(ordercode)
            Case ordercode.Serie = "QLI"
                DicVar = Vars_QLI(ordercode)
            ' "TFC-SC00H-" and the other prefixes in the later Nothing case do not start with
            ' "TFC-SC-", because the character after "SC" is not a dash. So this case does not
            ' capture them.
            Case ordercode.ToString.StartsWith("TFC-SR-")
                DicVar = Vars_TFC_SR(ordercode)
            Case ordercode.ToString.StartsWith("TFC-SC-")
                DicVar = Vars_TFC_SC(ordercode)
            ' For these five prefixes DicVar is set to Nothing, so GeoMetrie returns Nothing
            ' rather than a dictionary.
            Case ordercode.ToString.StartsWith("TFC-SC00H-") OrElse
                        ordercode.ToString.StartsWith("TFC-SCTN0-") OrElse
                        ordercode.ToString.StartsWith("TFC-SCBP0-") OrElse
                        ordercode.ToString.StartsWith("TFC-SCBR0-") OrElse
                        ordercode.ToString.StartsWith("TFC-SCVFL-")
                DicVar = Nothing
            Case ordercode.ToString.StartsWith("TFC-TC-")
                DicVar = Vars_TFC_TC(ordercode)
            Case ordercode.ToString.StartsWith("TFW-")
                DicVar = Vars_TFW(ordercode)
            ' "TFM" has no trailing dash, so any order code whose text begins with those three
            ' letters lands here.
            Case ordercode.ToString.StartsWith("TFM")
                DicVar = Vars_TFM(ordercode)
            Case ordercode.ToString.StartsWith("TFP-")
                DicVar = Vars_TFP_SC(ordercode)
            Case ordercode.Serie = "WG"
                DicVar = Vars_WG(ordercode)
            Case ordercode.Serie = "WGK"
                DicVar = Vars_WGK(ordercode)
            ' From here on, the F series functions also receive V110 along with the order code.
            Case ordercode.Serie = "F64"
                DicVar = Vars_F64(V110, ordercode)
            Case ordercode.Serie = "F66"
                DicVar = Vars_F660(V110, ordercode)
            Case ordercode.Serie = "F650"
                DicVar = Vars_F650(V110, ordercode)
            Case ordercode.Serie = "F654"
                DicVar = Vars_F654(V110, ordercode)
            Case ordercode.Serie = "F655"
                DicVar = Vars_F655(V110, ordercode)
            Case ordercode.Serie = "F656"
                DicVar = Vars_F656(V110, ordercode)
            Case ordercode.Serie = "F659"
                DicVar = Vars_F659(V110, ordercode)
            Case ordercode.Serie = "F670"
                DicVar = Vars_F670(V110, ordercode)
            Case ordercode.Serie = "F631"
                DicVar = Vars_F631(V110, ordercode)
            ' The array literal makes this one case cover any of the three series "F620", "F622"
            ' and "F624".
            Case {"F620", "F622", "F624"}.Contains(ordercode.Serie)
                DicVar = Vars_F620(V110, ordercode)
        End Select
        Return DicVar

    End Function
    ''' <summary>
    ''' Fourteen section indices are looked up in a fixed order. The same fourteen values feed both
    ''' CopyIndexToString and CopyIndexToDic, so the string and the dictionary describe the same
    ''' selection. After that, ten dimension keys, FARBE1, FARBE2 and VDIIND are added to the
    ''' dictionary.
    ''' </summary>
    Private Function Vars_ADD(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        ' Each pN_ variable holds the index that VDIINDEX_ADD returns for the section code in its
        ' name, such as p4_300 for "300".
        Dim p0_160, p1_200, p2_250, p3_260, p4_300, p5_350, p6_360, p7_400, p8_450, p9_460, p10_500, p11_550, p12_560, p13_700 As Integer
        Dim FARBE1, FARBE2 As Integer


        p0_160 = VDIINDEX_ADD(ordercode, "160")
        p1_200 = VDIINDEX_ADD(ordercode, "200")
        p2_250 = VDIINDEX_ADD(ordercode, "250")
        p3_260 = VDIINDEX_ADD(ordercode, "260")
        p4_300 = VDIINDEX_ADD(ordercode, "300")
        p5_350 = VDIINDEX_ADD(ordercode, "350")
        p6_360 = VDIINDEX_ADD(ordercode, "360")
        p7_400 = VDIINDEX_ADD(ordercode, "400")
        p8_450 = VDIINDEX_ADD(ordercode, "450")
        p9_460 = VDIINDEX_ADD(ordercode, "460")
        p10_500 = VDIINDEX_ADD(ordercode, "500")
        p11_550 = VDIINDEX_ADD(ordercode, "550")
        p12_560 = VDIINDEX_ADD(ordercode, "560")

        ' p13_700 also chooses the V700 row that supplies every dimension value below.
        p13_700 = VDIINDEX_ADD(ordercode, "700")
        ' This string form of the fourteen indices is stored in the result under "VDIIND".
        Dim VDI = CopyIndexToString(p0_160, p1_200, p2_250, p3_260, p4_300, p5_350, p6_360, p7_400, p8_450, p9_460, p10_500, p11_550, p12_560, p13_700)

        Dim ReturnDic As Dictionary(Of String, String) = CopyIndexToDic(p0_160, p1_200, p2_250, p3_260, p4_300, p5_350, p6_360, p7_400, p8_450, p9_460, p10_500, p11_550, p12_560, p13_700)


        ' The dimensions come from the selected V700 item p13_700, columns 3 to 12. CInt throws
        ' on text that is not numeric and rounds
        ' fractions to even, so "12.5" gives 12 and "13.5" gives 14.
        Dim B = CInt(V110.V700.Item(p13_700).sArray(3))
        Dim d = CInt(V110.V700.Item(p13_700).sArray(4))
        Dim H1 = CInt(V110.V700.Item(p13_700).sArray(5))
        Dim H2 = CInt(V110.V700.Item(p13_700).sArray(6))
        Dim K = CInt(V110.V700.Item(p13_700).sArray(7))
        Dim P = CInt(V110.V700.Item(p13_700).sArray(8))
        Dim R1 = CInt(V110.V700.Item(p13_700).sArray(9))
        Dim R2 = CInt(V110.V700.Item(p13_700).sArray(10))
        Dim R3 = CInt(V110.V700.Item(p13_700).sArray(11))
        Dim Q = CInt(V110.V700.Item(p13_700).sArray(12))

        ' FARBE1 and FARBE2 are not separate lookups but copies of the 360 and 400 indices. For
        ' example, p6_360 = 3 makes FARBE1 "3".
        FARBE1 = p6_360
        FARBE2 = p7_400

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic already put any of these keys
        ' in ReturnDic. The dimension keys are the single letters and letter-digit pairs listed
        ' here.
        ReturnDic.Add("B", B.ToString)
        ReturnDic.Add("D", d.ToString)
        ReturnDic.Add("H1", H1.ToString)
        ReturnDic.Add("H2", H2.ToString)
        ReturnDic.Add("K", K.ToString)
        ReturnDic.Add("P", P.ToString)
        ReturnDic.Add("R1", R1.ToString)
        ReturnDic.Add("R2", R2.ToString)
        ReturnDic.Add("R3", R3.ToString)
        ReturnDic.Add("Q", Q.ToString)

        ReturnDic.Add("FARBE1", FARBE1.ToString)
        ReturnDic.Add("FARBE2", FARBE2.ToString)
        ' VDIIND is added last, so the dictionary holds the index entries, then the ten
        ' dimensions, then FARBE1, FARBE2 and VDIIND.
        ReturnDic.Add("VDIIND", VDI)

        Return ReturnDic

    End Function

End Class
