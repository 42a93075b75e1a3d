' Maps an order code to indices into the V110 table data for each record-type code, then builds
' dictionaries of named variables for the TR, TRS, KS and DUKF variants. Each VDIINDEX_ function
' answers for one record-type code: some codes get a fixed index or one picked from the second
' hyphen segment of Part(0), "700" looks up the size given in Part(1) in V110.V700, and the rest
' stay -1. Each Vars_ function asks its matching VDIINDEX_ function for all fourteen codes from
' "160" to "700". It then reads dimensions from the V110 row chosen by the "700" result and adds
' them, with the index string, to the dictionary.
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part05
    Inherits VDI

#Region "Weitere Funktionen"

    ''' <summary>
    ''' Returns the AWT index for one record-type code, or -1 when the code has no AWT value or is
    ''' not listed. An AWT code with second segment "AS" gets -1 for "160", because only D, AG and
    ''' DG are listed.
    ''' </summary>
    Private Function VDIINDEX_AWT(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        ' -1 is the result whenever no case below assigns a value, including for unlisted codes.
        VDIINDEX_AWT = -1
        ' Only "160" reads the second segment, so for that code Part(0) must contain at least one
        ' hyphen, or the index 1 lookup throws.
        Dim Satzart_1 = ordercode.Part(0).Split("-")
        ' Runs exactly once. Loop Until True only provides a block that Exit Do can leave early.
        ' The "160" branch has no Exit Do and simply reaches the loop end.
        Do
            Select Case Satzart
                Case "160"
                    ' Picks the index from the second hyphen segment. For example, "AWT-AG-…"
                    ' gives Satzart_1(1) = "AG" and so 10. Any other segment keeps -1.
                    Select Case True
                        Case Satzart_1(1) = "D"
                            VDIINDEX_AWT = 9
                        Case Satzart_1(1) = "AG"
                            VDIINDEX_AWT = 10
                        Case Satzart_1(1) = "DG"
                            VDIINDEX_AWT = 11
                    End Select
                ' These codes carry no index for this variant and return -1.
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
                    ' AWT gives the same index 10 for both "400" and "450".
                    VDIINDEX_AWT = 10
                    Exit Do
                Case "450"
                    VDIINDEX_AWT = 10
                    Exit Do
                Case "460"
                    Exit Do
                Case "500"
                    Exit Do
                Case "550"
                    Exit Do
                Case "560"
                    Exit Do
                Case "700"
                    ' Rebuilds the size key with spaces around the separator. Part(1) = "200x300"
                    ' becomes "200 x 300", which must equal a V700 LENGTH exactly. Part(1) must
                    ' contain a lowercase "x", and any segment after the second is ignored.
                    Dim WHB As String = String.Format("{0} x {1}", ordercode.Part(1).Split("x")(0), ordercode.Part(1).Split("x")(1))
                    Dim LAMBDA As VDI100.VDI700 = Nothing
                    ' Any then First scans the list twice. If several entries share the same
                    ' LENGTH, the first one wins.
                    If V110.V700.Any(Function(x) x.LENGTH = WHB) Then LAMBDA = V110.V700.First(Function(x) x.LENGTH = WHB)
                    ' With no matching size, the result stays -1.
                    If Not LAMBDA.IsNothing Then VDIINDEX_AWT = LAMBDA.Index
                    Exit Do
            End Select
        Loop Until True
    End Function
#End Region
#Region "NewCode"
    ''' <summary>
    ''' Builds the TR variable set. It returns Nothing when the size lookup finds no row; otherwise
    ''' it returns the index entries plus L, H, FARBE1, FARBE2 and VDIIND.
    ''' </summary>
    Private Function Vars_TR(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim vv160 As Integer = VDIINDEX_TR(ordercode, "160")
        Dim vv200 As Integer = VDIINDEX_TR(ordercode, "200")
        Dim vv250 As Integer = VDIINDEX_TR(ordercode, "250")
        Dim vv260 As Integer = VDIINDEX_TR(ordercode, "260")
        Dim vv300 As Integer = VDIINDEX_TR(ordercode, "300")
        Dim vv350 As Integer = VDIINDEX_TR(ordercode, "350")
        Dim vv360 As Integer = VDIINDEX_TR(ordercode, "360")
        Dim vv400 As Integer = VDIINDEX_TR(ordercode, "400")
        Dim vv450 As Integer = VDIINDEX_TR(ordercode, "450")
        Dim vv460 As Integer = VDIINDEX_TR(ordercode, "460")
        Dim vv500 As Integer = VDIINDEX_TR(ordercode, "500")
        Dim vv550 As Integer = VDIINDEX_TR(ordercode, "550")
        Dim vv560 As Integer = VDIINDEX_TR(ordercode, "560")
        Dim vv700 As Integer = VDIINDEX_TR(ordercode, "700")
        ' Both helpers receive the fourteen indices in the same fixed order of record types, from
        ' 160 up to 700.
        Dim vvstr As String = CopyIndexToString(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        ' L and H are items 3 and 4 of the first V730 entry of the row chosen by vv700. A -1 from
        ' the 700 lookup gives no variables.
        If vv700 = -1 Then Return Nothing
        ' The array items are converted to Double on assignment, so items 3 and 4 must be numeric.
        Dim vvL As Double = V110(vv700).V730(1).sArray(3)
        Dim vvH As Double = V110(vv700).V730(1).sArray(4)
        Dim Farbe As Integer = vv400
        Dim Farbe2 As Integer = vv450
        ' Dictionary.Add throws if one of these keys is already present. Double.ToString without a
        ' format follows the current culture, so the decimal separator can be a comma.
        dic.Add("L", vvL.ToString)
        dic.Add("H", vvH.ToString)
        ' The colour entries are the fixed indices for "400" and "450": 19 and 31 for TR.
        dic.Add("FARBE1", Farbe.ToString)
        dic.Add("FARBE2", Farbe2.ToString)
        dic.Add("VDIIND", vvstr)
        Return dic
    End Function
    ''' <summary>
    ''' Same structure as VDIINDEX_AWT, but "160" also maps "AS" to 4, and "400" and "450" give 19
    ''' and 31 instead of 10.
    ''' </summary>
    Private Function VDIINDEX_TR(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_TR = -1
        Dim Satzart_1 = ordercode.Part(0).Split("-")
        Do
            Select Case Satzart
                Case "160"
                    Select Case True
                        Case Satzart_1(1) = "AS"
                            VDIINDEX_TR = 4
                        Case Satzart_1(1) = "D"
                            VDIINDEX_TR = 9
                        Case Satzart_1(1) = "AG"
                            VDIINDEX_TR = 10
                        Case Satzart_1(1) = "DG"
                            VDIINDEX_TR = 11
                    End Select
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
                    VDIINDEX_TR = 19
                    Exit Do
                Case "450"
                    VDIINDEX_TR = 31
                    Exit Do
                Case "460"
                    Exit Do
                Case "500"
                    Exit Do
                Case "550"
                    Exit Do
                Case "560"
                    Exit Do
                Case "700"
                    Dim WHB As String = String.Format("{0} x {1}", ordercode.Part(1).Split("x")(0), ordercode.Part(1).Split("x")(1))
                    Dim LAMBDA As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(x) x.LENGTH = WHB) Then LAMBDA = V110.V700.First(Function(x) x.LENGTH = WHB)
                    If Not LAMBDA.IsNothing Then VDIINDEX_TR = LAMBDA.Index
                    Exit Do
            End Select
        Loop Until True
    End Function
    ''' <summary>
    ''' Same steps as Vars_TR, but there is no early return for a -1 from the 700 lookup, so vv700
    ''' reaches the V110 indexer unchanged.
    ''' </summary>
    Private Function Vars_TRS(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim vv160 As Integer = VDIINDEX_TRS(ordercode, "160")
        Dim vv200 As Integer = VDIINDEX_TRS(ordercode, "200")
        Dim vv250 As Integer = VDIINDEX_TRS(ordercode, "250")
        Dim vv260 As Integer = VDIINDEX_TRS(ordercode, "260")
        Dim vv300 As Integer = VDIINDEX_TRS(ordercode, "300")
        Dim vv350 As Integer = VDIINDEX_TRS(ordercode, "350")
        Dim vv360 As Integer = VDIINDEX_TRS(ordercode, "360")
        Dim vv400 As Integer = VDIINDEX_TRS(ordercode, "400")
        Dim vv450 As Integer = VDIINDEX_TRS(ordercode, "450")
        Dim vv460 As Integer = VDIINDEX_TRS(ordercode, "460")
        Dim vv500 As Integer = VDIINDEX_TRS(ordercode, "500")
        Dim vv550 As Integer = VDIINDEX_TRS(ordercode, "550")
        Dim vv560 As Integer = VDIINDEX_TRS(ordercode, "560")
        Dim vv700 As Integer = VDIINDEX_TRS(ordercode, "700")
        Dim vvstr As String = CopyIndexToString(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        Dim vvL As Double = V110(vv700).V730(1).sArray(3)
        Dim vvH As Double = V110(vv700).V730(1).sArray(4)
        ' FARBE1 and FARBE2 come from VDIINDEX_TRS, whose colour indices match TR (19 and 31).
        Dim Farbe As Integer = vv400
        Dim Farbe2 As Integer = vv450
        dic.Add("L", vvL.ToString)
        dic.Add("H", vvH.ToString)
        dic.Add("FARBE1", Farbe.ToString)
        dic.Add("FARBE2", Farbe2.ToString)
        dic.Add("VDIIND", vvstr)
        Return dic
    End Function
    ''' <summary>
    ''' Gives exactly the same indices as VDIINDEX_TR for every code, including AS/D/AG/DG for "160"
    ''' and 19 and 31 for "400" and "450".
    ''' </summary>
    Private Function VDIINDEX_TRS(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_TRS = -1
        Dim Satzart_1 = ordercode.Part(0).Split("-")
        Do
            Select Case Satzart
                Case "160"
                    Select Case True
                        Case Satzart_1(1) = "AS"
                            VDIINDEX_TRS = 4
                        Case Satzart_1(1) = "D"
                            VDIINDEX_TRS = 9
                        Case Satzart_1(1) = "AG"
                            VDIINDEX_TRS = 10
                        Case Satzart_1(1) = "DG"
                            VDIINDEX_TRS = 11
                    End Select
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
                    VDIINDEX_TRS = 19
                    Exit Do
                Case "450"
                    VDIINDEX_TRS = 31
                    Exit Do
                Case "460"
                    Exit Do
                Case "500"
                    Exit Do
                Case "550"
                    Exit Do
                Case "560"
                    Exit Do
                Case "700"
                    Dim WHB As String = String.Format("{0} x {1}", ordercode.Part(1).Split("x")(0), ordercode.Part(1).Split("x")(1))
                    Dim LAMBDA As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(x) x.LENGTH = WHB) Then LAMBDA = V110.V700.First(Function(x) x.LENGTH = WHB)
                    If Not LAMBDA.IsNothing Then VDIINDEX_TRS = LAMBDA.Index
                    Exit Do
            End Select
        Loop Until True

    End Function
    ''' <summary>
    ''' KS variant: the same steps as Vars_TRS, except that the colour entries are not taken from
    ''' any index.
    ''' </summary>
    <Obsolete("KS removed from CYSADEX")>
    Private Function Vars_KS(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim vv160 As Integer = VDIINDEX_KS(ordercode, "160")
        Dim vv200 As Integer = VDIINDEX_KS(ordercode, "200")
        Dim vv250 As Integer = VDIINDEX_KS(ordercode, "250")
        Dim vv260 As Integer = VDIINDEX_KS(ordercode, "260")
        Dim vv300 As Integer = VDIINDEX_KS(ordercode, "300")
        Dim vv350 As Integer = VDIINDEX_KS(ordercode, "350")
        Dim vv360 As Integer = VDIINDEX_KS(ordercode, "360")
        Dim vv400 As Integer = VDIINDEX_KS(ordercode, "400")
        Dim vv450 As Integer = VDIINDEX_KS(ordercode, "450")
        Dim vv460 As Integer = VDIINDEX_KS(ordercode, "460")
        Dim vv500 As Integer = VDIINDEX_KS(ordercode, "500")
        Dim vv550 As Integer = VDIINDEX_KS(ordercode, "550")
        Dim vv560 As Integer = VDIINDEX_KS(ordercode, "560")
        Dim vv700 As Integer = VDIINDEX_KS(ordercode, "700")
        Dim vvstr As String = CopyIndexToString(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        Dim vvL As Double = V110(vv700).V730(1).sArray(3)
        Dim vvH As Double = V110(vv700).V730(1).sArray(4)
        ' Farbe and Farbe2 are never assigned, so they keep the Integer default of 0, and FARBE1
        ' and FARBE2 are always "0".
        Dim Farbe As Integer
        Dim Farbe2 As Integer
        dic.Add("L", vvL.ToString)
        dic.Add("H", vvH.ToString)
        dic.Add("FARBE1", Farbe.ToString)
        dic.Add("FARBE2", Farbe2.ToString)
        dic.Add("VDIIND", vvstr)
        Return dic
    End Function
    ''' <summary>
    ''' Only "700" can produce an index for KS. Every other code, including "160", returns -1.
    ''' </summary>
    <Obsolete("KS removed from CYSADEX")>
    Private Function VDIINDEX_KS(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_KS = -1
        Dim Satzart_1 = ordercode.Part(0).Split("-")
        Do
            Select Case Satzart
                ' This empty branch leaves the default -1 and falls through to the end of the
                ' loop.
                Case "160"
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
                    Exit Do
                Case "550"
                    Exit Do
                Case "560"
                    Exit Do
                ' Same size lookup as in the other variants. "200x300" is matched against V700
                ' LENGTH "200 x 300", and the first match supplies the index.
                Case "700"
                    Dim WHB As String = String.Format("{0} x {1}", ordercode.Part(1).Split("x")(0), ordercode.Part(1).Split("x")(1))
                    Dim LAMBDA As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(x) x.LENGTH = WHB) Then LAMBDA = V110.V700.First(Function(x) x.LENGTH = WHB)
                    If Not LAMBDA.IsNothing Then VDIINDEX_KS = LAMBDA.Index
                    Exit Do
            End Select
        Loop Until True
    End Function
    ''' <summary>
    ''' Builds the DUKF variable set. It uses the same fourteen indices but different keys: L, DN,
    ''' D1, D5 and VDIIND, with no colour entries.
    ''' </summary>
    Private Function Vars_DUKF(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim vv160 As Integer = VDIINDEX_DUKF(ordercode, "160")
        Dim vv200 As Integer = VDIINDEX_DUKF(ordercode, "200")
        Dim vv250 As Integer = VDIINDEX_DUKF(ordercode, "250")
        Dim vv260 As Integer = VDIINDEX_DUKF(ordercode, "260")
        Dim vv300 As Integer = VDIINDEX_DUKF(ordercode, "300")
        Dim vv350 As Integer = VDIINDEX_DUKF(ordercode, "350")
        Dim vv360 As Integer = VDIINDEX_DUKF(ordercode, "360")
        Dim vv400 As Integer = VDIINDEX_DUKF(ordercode, "400")
        Dim vv450 As Integer = VDIINDEX_DUKF(ordercode, "450")
        Dim vv460 As Integer = VDIINDEX_DUKF(ordercode, "460")
        Dim vv500 As Integer = VDIINDEX_DUKF(ordercode, "500")
        Dim vv550 As Integer = VDIINDEX_DUKF(ordercode, "550")
        Dim vv560 As Integer = VDIINDEX_DUKF(ordercode, "560")
        Dim vv700 As Integer = VDIINDEX_DUKF(ordercode, "700")
        Dim vvstr As String = CopyIndexToString(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(vv160, vv200, vv250, vv260, vv300, vv350, vv360, vv400, vv450, vv460, vv500, vv550, vv560, vv700)
        ' DN comes from item 8 of the V110 row itself, not from its V730 entry.
        Dim vvDN As Double = V110(vv700).sArray(8)
        ' Items 3 and 4 of V730(1), which the other variants publish as L and H, go to D1 and D5
        ' here.
        Dim vv2L As Double = V110(vv700).V730(1).sArray(3)
        Dim vv2H As Double = V110(vv700).V730(1).sArray(4)
        ' Here L is item 5 of V730(1), converted with CDbl before formatting.
        dic.Add("L", CDbl(V110(vv700).V730(1).sArray(5)).ToString)
        dic.Add("DN", vvDN.ToString)
        dic.Add("D1", vv2L.ToString)
        dic.Add("D5", vv2H.ToString)
        ' As in the other variants, Add throws if CopyIndexToDic already produced any of these
        ' keys.
        dic.Add("VDIIND", vvstr)
        Return dic
    End Function

#End Region

End Class
