' Maps an order code to numeric record indexes and then to a string dictionary of formula
' variables. Each index function takes one record code (Satzart) and returns a fixed value, the
' Index of the first matching row in a V110 list, or -1. Each Vars function calls its index
' function once per record code. It hands the codes 160 to 700 to CopyIndexToString and
' CopyIndexToDic, reads dimension texts back from V110 at the found indexes, and adds them under
' short keys. The lookups must run before the reads, because the reads address the V110 lists by
' the indexes the lookups return.
Imports CYSADEX.Business.Product.ProductGroup.PatternFormula
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange

Partial Public Class VDI_Part05
    Inherits VDI

#Region "Artikel: Quadratverschlüsse D=3"

#Region "Quadrat-Verschluss (absteckbar) Index"
    ''' <summary>
    ''' Returns an index for one record code of an order code. 400 gives 11, 450 gives 21 and 700
    ''' gives 1. 710.11 and 710.12 look up the first and second x-separated fields of the silo-type
    ''' part in V110(1). Every other code, and a lookup without a match, returns -1.
    ''' </summary>
    Private Function VDIINDEX_QL_WE_O(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim Index As Integer = -1
        Dim vPartsColors = ordercode.Part(eOrderCodePart.Part01_ColorNumber).Split("-"c)
        ' Only the text before the first hyphen is split, so "180x285x160-..." yields "180", "285"
        ' and "160". A part without a hyphen is split whole. Fewer than two fields make case
        ' 710.12 throw IndexOutOfRangeException.
        Dim vPartsIsoSiloCode As String() = ordercode.Part(eOrderCodePart.Part02_SiloType).Split("-"c)(0).Split("x"c)

        ' The loop body runs once; Exit Do at its end leaves it after the single Select.
        Do
#Region "Verwendung"

            ' Visual Basic cases do not fall through, so the empty cases 160 to 360 and 460 to 560
            ' keep Index at -1; only 400 itself yields 11.
            Select Case Satzart
                Case Is = "160"
                Case Is = "200"
                Case Is = "250"
                Case Is = "260"
                Case Is = "300"
                Case Is = "350"
                Case Is = "360"
                Case Is = "400"
                    Index = 11
                Case Is = "450"
                    Index = 21
                Case Is = "460"
                Case Is = "500"
                Case Is = "550"
                Case Is = "560"

                Case Is = "700"
                    Index = 1
                Case Is = "710.11" 'Gh[mm]' 'z.B. "2" für 66.2=185x275x150
#Region "Verschluss"

                    Dim keyGh As String = vPartsIsoSiloCode(0)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71011 = Nothing
                        ' Checking Any before First keeps First from throwing on no match. When
                        ' several rows hold the same sArray(2) text, the first in list order wins.
                        If .V71011.Any(Function(item) item.sArray(2) = keyGh) Then
                            vFirst = .V71011.First(Function(item) item.sArray(2) = keyGh)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            ' The result is the row's Index property; the Vars functions later
                            ' pass this value to the list indexer to read the row back.
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss

                Case Is = "710.12" 'BL[mm]
#Region "Verschluss"

                    ' Uses the second size field, so "180x285x160" searches V71012 for "285".
                    Dim keyBL As String = vPartsIsoSiloCode(1)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71012 = Nothing
                        If .V71012.Any(Function(item) item.sArray(2) = keyBL) Then
                            vFirst = .V71012.First(Function(item) item.sArray(2) = keyBL)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss
                ' These three codes have no lookup in this function and return -1.
                Case Is = "710.13" 'BH[mm]
                Case Is = "710.14" 'BT[mm]     
                Case Is = "710.15" 'Verschluss ist ohne Sockel
            End Select

#End Region 'Verwendung

            Exit Do
        Loop
        Return Index
    End Function

    ''' <summary>
    ''' Asks VDIINDEX_QL_WF_E for every record code and builds VDIIND and the base dictionary from
    ''' the codes 160 to 700. It then adds the size values, the socket size from the accessories
    ''' part and the fixed H and colour values.
    ''' </summary>
    Private Function Vars_QL_WF_E(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Index0160 = VDIINDEX_QL_WF_E(ordercode, "160")
        Dim Index0200 = VDIINDEX_QL_WF_E(ordercode, "200")
        Dim Index0250 = VDIINDEX_QL_WF_E(ordercode, "250")
        Dim Index0260 = VDIINDEX_QL_WF_E(ordercode, "260")
        Dim Index0300 = VDIINDEX_QL_WF_E(ordercode, "300")
        Dim Index0350 = VDIINDEX_QL_WF_E(ordercode, "350")
        Dim Index0360 = VDIINDEX_QL_WF_E(ordercode, "360")
        Dim Index0400 = VDIINDEX_QL_WF_E(ordercode, "400")
        Dim Index0450 = VDIINDEX_QL_WF_E(ordercode, "450")
        Dim Index0460 = VDIINDEX_QL_WF_E(ordercode, "460")
        Dim Index0500 = VDIINDEX_QL_WF_E(ordercode, "500")
        Dim Index0550 = VDIINDEX_QL_WF_E(ordercode, "550")
        Dim Index0560 = VDIINDEX_QL_WF_E(ordercode, "560")

        Dim Index0700 = VDIINDEX_QL_WF_E(ordercode, "700")
        ' The variable names are offset from the record codes: IndexBL holds 710.11 (first size
        ' field), IndexBH 710.12, IndexBT 710.13, IndexDN 710.14 (first field after the hyphen)
        ' and IndexOhneSockel 710.15.
        Dim IndexBL = VDIINDEX_QL_WF_E(ordercode, "710.11")
        Dim IndexBH = VDIINDEX_QL_WF_E(ordercode, "710.12")
        Dim IndexBT = VDIINDEX_QL_WF_E(ordercode, "710.13")
        Dim IndexDN = VDIINDEX_QL_WF_E(ordercode, "710.14")
        Dim IndexOhneSockel = VDIINDEX_QL_WF_E(ordercode, "710.15")

        Dim vndVDIIND As String = CopyIndexToString(Index0160, Index0200, Index0250, Index0260, Index0300, Index0350,
                                                    Index0360, Index0400, Index0450, Index0460, Index0500, Index0550,
                                                    Index0560, Index0700, 0)
        Dim vnd = CopyIndexToDic(Index0160, Index0200, Index0250, Index0260, Index0300, Index0350, Index0360, Index0400,
                                 Index0450, Index0460, Index0500, Index0550, Index0560, Index0700, 0)

        ' Each index is read back from the list it was found in (710.11 in V71011, and so on),
        ' under V110(Index0700). Index0700 is always 1, the same entry the lookup used. CType
        ' parses the stored text with the current culture. When any lookup found no row, no
        ' variables are returned.
        If IndexBL < 0 OrElse IndexBH < 0 OrElse IndexBT < 0 OrElse IndexDN < 0 OrElse IndexOhneSockel < 0 Then Return Nothing
        ' Each row was found by its sArray(2) text, so the value read back is that text when the
        ' indexer returns the same row. A size of "180x285x160-50x0" gives BL 180, BH 285, BT 160,
        ' B 50 and A 0.
        Dim vnfBL As Double = CType(V110(Index0700).V71011(IndexBL).sArray(2), Double)
        Dim vnfBH As Double = CType(V110(Index0700).V71012(IndexBH).sArray(2), Double)
        Dim vnfBT As Double = CType(V110(Index0700).V71013(IndexBT).sArray(2), Double)
        Dim vnfDN As Double = CType(V110(Index0700).V71014(IndexDN).sArray(2), Double)
        Dim vnfOhneSockel As Double = CType(V110(Index0700).V71015(IndexOhneSockel).sArray(2), Double)

        Dim vnfH As Double = 100
        Dim vnfD As Double = 0
        If Index0160 > 1 Then
            vnfD = Index0160 * 10 + 30
        End If

        ' Index0400 and Index0450 come from fixed cases, so FARBE1 is always 11 and FARBE2 always
        ' 21.
        Dim vnfColor1 As Integer = Index0400
        Dim vnfColor2 As Integer = Index0450

        ' SX takes the accessories part without its leading "S" characters, converted implicitly to Double:
        ' "S160" gives 160 and "0" gives 0. Text that is not numeric throws InvalidCastException.
        vnfD = ordercode.Part(eOrderCodePart.Accessories).ToString.TrimStart("S"c)

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic already stored a key of the
        ' same name. Double.ToString uses the current culture, so a value such as 12.5 may be
        ' written with a comma.
        vnd.Add("BL", vnfBL.ToString) '180
        vnd.Add("BH", vnfBH.ToString) '285
        vnd.Add("BT", vnfBT.ToString) '160
        vnd.Add("B", vnfDN.ToString) 'DN
        vnd.Add("A", vnfOhneSockel.ToString)
        vnd.Add("H", vnfH.ToString)
        vnd.Add("SX", vnfD.ToString) 'D
        vnd.Add("FARBE1", vnfColor1.ToString)
        vnd.Add("FARBE2", vnfColor2.ToString)
        vnd.Add("VDIIND", vndVDIIND)
        Return vnd
    End Function

#End Region 'Quadrat-Verschluss (absteckbar), Rundsilo Flachdeckel, Ohne Sockel

#Region "Quadrat-Verschluss (aufgeschraubt) Index"
    ''' <summary>
    ''' Uses the same fixed values as VDIINDEX_QL_WE_O for 400, 450 and 700, but reads the size part
    ''' instead of the silo type. It adds lookups for 160 and 710.13 to 710.15. With
    ''' "180x285x160-50x0", codes 710.11 to 710.15 search for "180", "285", "160", "50" and "0".
    ''' </summary>
    Private Function VDIINDEX_QL_WF_E(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim Index As Integer = -1
        Dim vPartsColors = ordercode.Part(eOrderCodePart.Part01_ColorNumber).Split("-"c)
        Dim vPartsIsoSiloCode As String() = ordercode.Part(eOrderCodePart.Size).Split("-"c)(0).Split("x"c)
        ' The size part must have the form "a x b x c - d x e". Without a hyphen, Split returns one
        ' element and index 1 throws IndexOutOfRangeException for every Satzart. Fewer x-fields
        ' throw the same way in the 710.13 and 710.15 cases.
        Dim vPartsMaterial As String() = ordercode.Part(eOrderCodePart.Size).Split("-"c)(1).Split("x"c)

        Do
#Region "Verwendung"

            Select Case Satzart
                ' Code 160 searches V110's own V160 list, not V110(1), and matches on the Option
                ' text rather than sArray(2).
                Case Is = "160"
#Region "Sockel mit Maß"
                    Dim keySvalue As String = String.Empty
                    ' Only the exact text "0" selects "ohne Sockel". Any other value, an empty
                    ' part included, goes through the format branch.
                    If ordercode.Part(eOrderCodePart.Accessories) = "0" Then
                        keySvalue = "ohne Sockel"
                    Else
                        ' Replace removes every "S", so the accessories part "S160" gives the key "Sockel mit
                        ' 160 mm", while "0" gives "ohne Sockel". The text must equal a V160
                        ' Option exactly, spacing included.
                        keySvalue = String.Format("Sockel mit {0} mm", ordercode.Part(eOrderCodePart.Accessories).Replace("S", ""))
                    End If
                    With V110
                        Dim vFirst As VDI100.VDI060 = Nothing
                        If .V160.Any(Function(item) item.Option = keySvalue) Then
                            vFirst = .V160.First(Function(item) item.Option = keySvalue)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With
#End Region 'Sockel mit Maß
                ' As in VDIINDEX_QL_WE_O, these empty cases return -1 because Select Case does not
                ' fall through.
                Case Is = "200"
                Case Is = "250"
                Case Is = "260"
                Case Is = "300"
                Case Is = "350"
                Case Is = "360"
                Case Is = "400"
                    Index = 11
                Case Is = "450"
                    Index = 21
                Case Is = "460"
                Case Is = "500"
                Case Is = "550"
                Case Is = "560"

                Case Is = "700"
                    Index = 1
                Case Is = "710.11" 'Gh[mm]' 'z.B. "2" für 66.2=185x275x150

#Region "Verschluss"

                    Dim keyGh As String = vPartsIsoSiloCode(0)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71011 = Nothing
                        If .V71011.Any(Function(item) item.sArray(2) = keyGh) Then
                            vFirst = .V71011.First(Function(item) item.sArray(2) = keyGh)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss

                Case Is = "710.12" 'BL[mm]
#Region "Verschluss"

                    Dim keyBL As String = vPartsIsoSiloCode(1)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71012 = Nothing
                        If .V71012.Any(Function(item) item.sArray(2) = keyBL) Then
                            vFirst = .V71012.First(Function(item) item.sArray(2) = keyBL)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss
                Case Is = "710.13" 'BH[mm]
#Region "Verschluss"

                    Dim keyBH As String = vPartsIsoSiloCode(2)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71013 = Nothing
                        If .V71013.Any(Function(item) item.sArray(2) = keyBH) Then
                            vFirst = .V71013.First(Function(item) item.sArray(2) = keyBH)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss
                Case Is = "710.14" 'BT[mm]
#Region "Verschluss"

                    ' The fields after the first hyphen serve codes 710.14 and 710.15: "50x0"
                    ' gives "50" here and "0" below.
                    Dim keyBT As String = vPartsMaterial(0)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71014 = Nothing
                        If .V71014.Any(Function(item) item.sArray(2) = keyBT) Then
                            vFirst = .V71014.First(Function(item) item.sArray(2) = keyBT)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss
                Case Is = "710.15" 'Verschluss ist ohne Sockel

#Region "Verschluss"

                    Dim keyOSo As String = vPartsMaterial(1)
                    With V110(1)
                        Dim vFirst As VDI100.VDI71015 = Nothing
                        If .V71015.Any(Function(item) item.sArray(2) = keyOSo) Then
                            vFirst = .V71015.First(Function(item) item.sArray(2) = keyOSo)
                        End If
                        If Not VBLang.IsNothing(vFirst) Then
                            Index = vFirst.Index
                        End If
                    End With

#End Region 'Verschluss

            End Select

#End Region 'Verwendung

            Exit Do
        Loop

        Return Index
    End Function

    ''' <summary>
    ''' Builds the same kind of dictionary from VDIINDEX_QL_WF_RO, adding DN and D instead of B and
    ''' A. H depends on the silo-material part, and SX comes from the 160 index instead of the
    ''' accessories text.
    ''' </summary>
    Private Function Vars_QL_WF_RO(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        'Quardat (rechts offen) GWSP.01000+++.R
        'RO = Quardat(rechts offen) GWSP.010##.R% ML0%(Verschluss)
        Dim Index0160 = VDIINDEX_QL_WF_RO(ordercode, "160")
        Dim Index0200 = VDIINDEX_QL_WF_RO(ordercode, "200")
        Dim Index0250 = VDIINDEX_QL_WF_RO(ordercode, "250")
        Dim Index0260 = VDIINDEX_QL_WF_RO(ordercode, "260")
        Dim Index0300 = VDIINDEX_QL_WF_RO(ordercode, "300")
        Dim Index0350 = VDIINDEX_QL_WF_RO(ordercode, "350")
        Dim Index0360 = VDIINDEX_QL_WF_RO(ordercode, "360")
        Dim Index0400 = VDIINDEX_QL_WF_RO(ordercode, "400")
        Dim Index0450 = VDIINDEX_QL_WF_RO(ordercode, "450")
        Dim Index0460 = VDIINDEX_QL_WF_RO(ordercode, "460")
        Dim Index0500 = VDIINDEX_QL_WF_RO(ordercode, "500")
        Dim Index0550 = VDIINDEX_QL_WF_RO(ordercode, "550")
        Dim Index0560 = VDIINDEX_QL_WF_RO(ordercode, "560")

        Dim Index0700 = VDIINDEX_QL_WF_RO(ordercode, "700")
        Dim IndexBL = VDIINDEX_QL_WF_RO(ordercode, "710.11")
        Dim IndexBH = VDIINDEX_QL_WF_RO(ordercode, "710.12")
        Dim IndexBT = VDIINDEX_QL_WF_RO(ordercode, "710.13")
        Dim IndexDN = VDIINDEX_QL_WF_RO(ordercode, "710.14")
        Dim IndexOhneSockel = VDIINDEX_QL_WF_RO(ordercode, "710.15")

        Dim vndVDIIND As String = CopyIndexToString(Index0160, Index0200, Index0250, Index0260, Index0300, Index0350,
                                                    Index0360, Index0400, Index0450, Index0460, Index0500, Index0550,
                                                    Index0560, Index0700, 0)
        Dim vnd = CopyIndexToDic(Index0160, Index0200, Index0250, Index0260, Index0300, Index0350, Index0360, Index0400,
                                 Index0450, Index0460, Index0500, Index0550, Index0560, Index0700, 0)

        ' Reads four dimensions at V110(Index0700) with the found indexes. CType parses with the
        ' current culture and throws InvalidCastException on non-numeric text.
        Dim vnfBL As Double = CType(V110(Index0700).V71011(IndexBL).sArray(2), Double)
        Dim vnfBH As Double = CType(V110(Index0700).V71012(IndexBH).sArray(2), Double)
        Dim vnfBT As Double = CType(V110(Index0700).V71013(IndexBT).sArray(2), Double)
        Dim vnfDN As Double = CType(V110(Index0700).V71014(IndexDN).sArray(2), Double)
        ' D is DN minus 2, so a DN text of "100" gives D = 98.
        Dim vnfD As Double = vnfDN - 2

        Dim vnfH As Double = 50
        ' Leading "S" characters are removed before the Integer conversion. "S200" gives 200 and
        ' raises H to 60, while "S160" or anything up to 160 keeps 50. Non-numeric text throws
        ' InvalidCastException.
        If CType(ordercode.Part(eOrderCodePart.Part03_SiloMaterial).TrimStart("S"c), Integer) > 160 Then vnfH = 60

        Dim vnfX As Double = 0
        ' SX stays 0 unless the 160 index exceeds 1. An index of 5 gives 5 * 10 + 30 = 80, while 1
        ' or an unmatched -1 leaves 0.
        If Index0160 > 1 Then
            vnfX = Index0160 * 10 + 30
        End If

        Dim vnfColor1 As Integer = Index0400
        Dim vnfColor2 As Integer = Index0450

        ' The key set differs from Vars_QL_WF_E: DN and D appear here, while B and A do not.
        vnd.Add("BL", vnfBL.ToString) '180
        vnd.Add("BH", vnfBH.ToString) '285
        vnd.Add("BT", vnfBT.ToString) '160
        vnd.Add("DN", vnfDN.ToString)
        vnd.Add("D", vnfD.ToString)
        vnd.Add("H", vnfH.ToString)
        vnd.Add("SX", vnfX.ToString)
        vnd.Add("FARBE1", vnfColor1.ToString)
        vnd.Add("FARBE2", vnfColor2.ToString)
        vnd.Add("VDIIND", vndVDIIND)
        Return vnd
    End Function

#End Region 'Quadrat-Verschluss (aufgeschraubt, Rundsilo Bunddeckel) Index

#End Region 'Quadratverschluss
End Class
