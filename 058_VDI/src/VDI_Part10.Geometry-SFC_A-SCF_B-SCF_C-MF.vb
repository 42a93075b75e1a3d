' Builds the geometry variables and side-file names for this product family. GeoMetrie either
' takes the variables straight from a new-style order code or picks a per-product builder by the
' order code's text prefix or its Serie. Each builder shown here does the same steps: it resolves
' record indexes from the order code's options, reads width, height and depth from the matching
' V110.V700 row, and returns the index entries plus BR, HR, TR and usually VDIIND. Getfiles turns
' the variants of the selected V200–V500 records into "{Blatt}-900-{variant}" names.
' ApplySurfaceAndColour passes lines through unchanged.
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part10
    Inherits VDI

    ''' <summary>
    ''' Every key from I200 to I500 must be present in DicIndex, because the Dictionary indexer
    ''' throws KeyNotFoundException for a missing key. A value above zero marks that record as
    ''' selected. Names are appended in the fixed order 200, 300, 350, 400, 450, 500, so the list is
    ''' empty when no index is positive.
    ''' </summary>
    Protected Overrides Function Getfiles(ByVal DicIndex As Dictionary(Of eVDIIndex, Integer)) As List(Of String)
        Dim files As New List(Of String)
        If DicIndex(eVDIIndex.I200) > 0 Then
            ' A name is added only when the selected record exists, its V20001 array is non-empty
            ' and its element at position 1 is set. The variant is always taken from element 1.
            If Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200))) AndAlso
                    Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V20001) AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V20001.Length > 0 AndAlso Not IsNothing(V110.V200(DicIndex(eVDIIndex.I200)).V20001(1)) Then
                ' For example, a Blatt of "10" and a variant of "A" give "10-900-A".
                files.Add(String.Format("{0}-900-{1}", V110.Blatt, V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).GetVariante))
            End If
        End If
        If DicIndex(eVDIIndex.I300) > 0 Then
            If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300))) AndAlso
                    Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V30001) AndAlso V110.V300(DicIndex(eVDIIndex.I300)).V30001.Length > 0 AndAlso Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V30001(1)) Then
                files.Add(String.Format("{0}-900-{1}", V110.Blatt, V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).GetVariante))
            End If
            ' V350 records hang under the selected V300 record, so both indexes are used. This
            ' branch is only reached when I300 is positive.
            If DicIndex(eVDIIndex.I350) > 0 Then
                If Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350))) AndAlso
                    Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001) AndAlso V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001.Length > 0 AndAlso Not IsNothing(V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001(1)) Then
                    files.Add(String.Format("{0}-900-{1}", V110.Blatt, V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001(1).GetVariante))
                End If
            End If
        End If
        If DicIndex(eVDIIndex.I400) > 0 Then
            If Not IsNothing(V110.V400(DicIndex(eVDIIndex.I400))) AndAlso
                    Not IsNothing(V110.V400(DicIndex(eVDIIndex.I400)).V40001) AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V40001.Length > 0 AndAlso Not IsNothing(V110.V400(DicIndex(eVDIIndex.I400)).V40001(1)) Then
                files.Add(String.Format("{0}-900-{1}", V110.Blatt, V110.V400(DicIndex(eVDIIndex.I400)).V40001(1).GetVariante))
            End If
            ' V450 records hang under the selected V400 record, in the same way as V350 does under
            ' V300.
            If DicIndex(eVDIIndex.I450) > 0 Then
                If Not IsNothing(V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450))) AndAlso
                    Not IsNothing(V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001) AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001.Length > 0 AndAlso Not IsNothing(V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001(1)) Then
                    files.Add(String.Format("{0}-900-{1}", V110.Blatt, V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001(1).GetVariante))
                End If
            End If
        End If
        If DicIndex(eVDIIndex.I500) > 0 Then
            If Not IsNothing(V110.V500(DicIndex(eVDIIndex.I500))) AndAlso
                    Not IsNothing(V110.V500(DicIndex(eVDIIndex.I500)).V50001) AndAlso V110.V500(DicIndex(eVDIIndex.I500)).V50001.Length > 0 AndAlso Not IsNothing(V110.V500(DicIndex(eVDIIndex.I500)).V50001(1)) Then
                files.Add(String.Format("{0}-900-{1}", V110.Blatt, V110.V500(DicIndex(eVDIIndex.I500)).V50001(1).GetVariante))
            End If
        End If
        Return files
    End Function

    ''' <summary>
    ''' No surface or colour step is applied in this part. VDI_Vars and sRalNummer are ignored, and
    ''' the same list instance is returned.
    ''' </summary>
    Protected Overrides Function ApplySurfaceAndColour(ByVal Lines As List(Of String), ByVal VDI_Vars As Dictionary(Of String, String), ByVal sRalNummer As String) As List(Of String)
        Return Lines
    End Function

    ' STR DEPTH HEIGHT
    ' BR = breite
    ' HR = Höhe = Tiefe
    ' TR = Tiefe = Höhe
    Protected Overrides Function GeoMetrie(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, vdi800 As String) As Dictionary(Of String, String)
        ' vars stays an empty dictionary when no case below matches, and also for the MFP-E11
        ' case.
        Dim vars As New Dictionary(Of String, String)
        ' New order codes first try TryGetVariables. Only a successful call returns early;
        ' otherwise control falls through to the prefix dispatch below.
        If ordercode.IsNewOrderCode Then
            ' DirectCast throws InvalidCastException if the object is not an OrdercodeAdapter, so
            ' IsNewOrderCode is relied on to guarantee that type.
            Dim OC As CYSADEX.Core.Model.IOC.IOrderCode = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
            If TryGetVariables(OC, vars) Then
                Return vars
            End If
        End If
        ' Select Case True tests the cases from top to bottom, and the first true one wins. The
        ' prefixes keep families apart: "MF-" does not catch "MFI-" or "MFP-", and "KSF-" does not
        ' catch "KSFS-", because the dash must follow directly. "DCA" has no dash, so it catches
        ' any code that begins with those three letters.
        Select Case True
            ' The SCF-A prefix is routed to Vars_SFC_A.
            Case ordercode.ToString.StartsWith("SCF-A")
                vars = Vars_SFC_A(V110, ordercode)
            Case ordercode.ToString.StartsWith("SCF-B")
                vars = Vars_SCF_B(V110, ordercode)
            Case ordercode.ToString.StartsWith("SCF-C")
                vars = Vars_SCF_C(V110, ordercode)
            Case ordercode.ToString.StartsWith("MF-")
                vars = Vars_MF(V110, ordercode)
            Case ordercode.ToString.StartsWith("MP-")
                vars = Vars_MP(V110, ordercode)
            Case ordercode.ToString.StartsWith("UCA-1SPF")
                vars = Vars_UCA_1SPF(V110, ordercode)
            Case ordercode.ToString.StartsWith("UCA-2SPF")
                vars = Vars_UCA_2SPF(V110, ordercode)
            Case ordercode.ToString.StartsWith("UCA-1SAF")
                vars = Vars_UCA_1SAF(V110, ordercode)
            Case ordercode.ToString.StartsWith("UCA-2SAF")
                vars = Vars_UCA_2SAF(V110, ordercode)
            Case ordercode.ToString.StartsWith("KSF-")
                vars = Vars_KSF(V110, ordercode)
            Case ordercode.ToString.StartsWith("DCA")
                vars = Vars_DCA(V110, ordercode)
            Case ordercode.ToString.StartsWith("PFS-")
                vars = Vars_PFS(V110, ordercode)
            Case ordercode.ToString.StartsWith("PFG-")
                vars = Vars_PFG(V110, ordercode)
            Case ordercode.ToString.StartsWith("MFI-")
                vars = Vars_MFI_H13(V110, ordercode)
            ' Three filter-class prefixes share the same builder.
            Case ordercode.ToString.StartsWith("MFP-M6") OrElse ordercode.ToString.StartsWith("MFP-F7") OrElse ordercode.ToString.StartsWith("MFP-F9")
                vars = Vars_MFP_M6(V110, ordercode)
            Case ordercode.ToString.StartsWith("MFP-H13") OrElse ordercode.ToString.StartsWith("MFP-H14")
                vars = Vars_MFP_H13(V110, ordercode)
            ' This case has no body, but matching it still ends the search, so an MFP-E11 code
            ' returns the empty dictionary.
            Case ordercode.ToString.StartsWith("MFP-E11")
            Case ordercode.ToString.StartsWith("MFPCR-")
                vars = Vars_MFPCR(V110, ordercode)
            Case ordercode.ToString.StartsWith("DFF-")
                vars = Vars_DFF(V110, ordercode)
            Case ordercode.ToString.StartsWith("DFH-")
                vars = Vars_DFH(V110, ordercode)
            Case ordercode.ToString.StartsWith("ACFC-")
                vars = Vars_ACFC(V110, ordercode)
            Case ordercode.ToString.StartsWith("ACFI-")
                vars = Vars_ACFI(V110, ordercode)
            Case ordercode.ToString.StartsWith("ACF/")
                vars = Vars_ACF(V110, ordercode)
            Case ordercode.ToString.StartsWith("KSFS-PM-")
                vars = Vars_KSFS_PM(V110, ordercode)
            Case ordercode.ToString.StartsWith("KSFS-M-")
                vars = Vars_KSFS_M(V110, ordercode)
            Case ordercode.ToString.StartsWith("F210")
                vars = Vars_F210(V110, ordercode)
            Case ordercode.ToString.StartsWith("F220")
                vars = Vars_F220(V110, ordercode)
            Case ordercode.ToString.StartsWith("F240")
                vars = Vars_F240(V110, ordercode)
            Case ordercode.ToString.StartsWith("F242")
                vars = Vars_F242(V110, ordercode)
            Case ordercode.ToString.StartsWith("F250")
                vars = Vars_F250(V110, ordercode)
            Case ordercode.ToString.StartsWith("F270")
                vars = Vars_F270(V110, ordercode)
            Case ordercode.ToString.StartsWith("F340")
                vars = Vars_F340(V110, ordercode)
            Case ordercode.ToString.StartsWith("F344")
                vars = Vars_F344(V110, ordercode)
            ' This case and the later Serie cases compare the whole Serie exactly, not a prefix of
            ' the code text. Array.IndexOf returns -1 when the value is absent and uses ordinal
            ' string equality, so case matters.
            Case Array.IndexOf({"F352", "F353"}, ordercode.Serie) > -1
                vars = Vars_F352(V110, ordercode)
            Case ordercode.ToString.StartsWith("F360")
                vars = Vars_F360(V110, ordercode)
            Case ordercode.ToString.StartsWith("F370")
                vars = Vars_F370(V110, ordercode)
            Case ordercode.ToString.StartsWith("F383")
                vars = Vars_F383(V110, ordercode)
            Case ordercode.ToString.StartsWith("F341")
                vars = Vars_F341(V110, ordercode)
            Case ordercode.ToString.StartsWith("F345")
                vars = Vars_F345(V110, ordercode)
            ' The trailing lowercase letter separates series that share a number. For example,
            ' F782p and F782r go to this builder, while F782i goes to Vars_F756i and F782c goes to
            ' Vars_F756c.
            Case Array.IndexOf({"F756p", "F757p", "F759p", "F780p", "F781p", "F782p", "F782r", "F783r", "F784r"}, ordercode.Serie) > -1
                vars = Vars_F756p(V110, ordercode)
            Case Array.IndexOf({"F725", "F726", "F728", "F729", "F743", "F745", "F744", "F746", "F748", "F749"}, ordercode.Serie) > -1
                vars = Vars_F725(V110, ordercode)
            Case Array.IndexOf({"F768", "F769"}, ordercode.Serie) > -1
                vars = Vars_F768(V110, ordercode)
            Case Array.IndexOf({"F756i", "F757i", "F759i", "F779i", "F780i", "F781i", "F782i", "F767i"}, ordercode.Serie) > -1
                vars = Vars_F756i(V110, ordercode)
            Case Array.IndexOf({"F759e", "F780e", "F781e"}, ordercode.Serie) > -1
                vars = Vars_F759e(V110, ordercode)
            Case Array.IndexOf({"F756c", "F757c", "F759c", "F780c", "F781c", "F782c", "F760c"}, ordercode.Serie) > -1
                vars = Vars_F756c(V110, ordercode)
            Case Array.IndexOf({"F736", "F737", "F739"}, ordercode.Serie) > -1
                vars = Vars_F736(V110, ordercode)
            Case ordercode.Serie = "F770" OrElse ordercode.Serie = "F771"
                vars = Vars_F770(V110, ordercode)
            Case ordercode.Serie = "F760k"
                vars = Vars_F760k(V110, ordercode)
            ' F760i is routed to Vars_F756i here because the Serie list that builder uses above
            ' does not contain it.
            Case ordercode.Serie = "F760i"
                vars = Vars_F756i(V110, ordercode)
        End Select

        Return vars
    End Function


#Region "Varible Definitionen"

    ''' <summary>
    ''' Resolves only the 300 and 700 indexes, using the SCF_B resolver. The other index variables
    ''' keep their default of 0.
    ''' </summary>
    Private Function Vars_SFC_A(ByVal V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim br, hr, tr As Double
        Dim iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700 As Integer
        iV300 = VDIINDEX_SCF_B(V110, ordercode, "300")
        iV700 = VDIINDEX_SCF_B(V110, ordercode, "700")
        ' The index string is built only after every index has been assigned, so it reflects the
        ' resolved 300 and 700 values.
        Dim sVDIIND = CopyIndexToString(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        ' The resolved V700 index is used directly as a position in V110.V700, so the order code
        ' must match a row. CInt rounds halves to even before the value is stored as a Double, so
        ' "592.5" becomes 592 and "593.5" becomes 594.
        br = CInt(V110.V700(iV700).sArray(2))
        hr = CInt(V110.V700(iV700).sArray(3))
        ' Depth is fixed at 70 here instead of being read from column 4 as Vars_SCF_B does.
        tr = 70
        ' Dictionary.Add throws ArgumentException on a duplicate key, so the index dictionary must
        ' not already hold BR, HR, TR or VDIIND.
        Dim vars = CopyIndexToDic(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        vars.Add("BR", br.ToString)
        vars.Add("HR", hr.ToString)
        vars.Add("TR", tr.ToString)
        vars.Add("VDIIND", sVDIIND)
        Return vars
    End Function

    ''' <summary>
    ''' Returns the record index for one Satzart code, or -1 when that code has no branch or nothing
    ''' matches. The Do loop runs exactly once, because done is set to True before the single test.
    ''' </summary>
    Private Function VDIINDEX_SCF_B(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim returnValue As Integer = -1
        Dim done As Boolean
        Do
            done = True
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    ' Reads the text of option 2 of part 0. "GAL" gives 1 and "STA" gives 2; any
                    ' other text leaves -1.
                    Dim value As String = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation
                    Select Case value
                        Case "GAL"
                            returnValue = 1
                        Case "STA"
                            returnValue = 2
                    End Select
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim height, width As String
                    ' The presentation of part 1 is split at each 'x'. For example, "592x287"
                    ' gives width "592" and height "287". A presentation without an 'x' makes the
                    ' (1) index throw IndexOutOfRangeException.
                    width = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x"c)(0)
                    height = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x"c)(1)
                    Dim row As VDI100.VDI700 = Nothing
                    'Eindeutige Identifikation in der Dimension 800+0: Breite - 800+1: Tiefe - 800+2: Höhe - 800+3: Staubklasse - 800+4: Filterfeldtiefe
                    If V110.V700.Any(Function(x) x.s8 = width) Then
                        ' When several rows share the width and height, the first one in V700
                        ' order is used.
                        row = V110.V700.FirstOrDefault(Function(x) x.s8 = width AndAlso x.s9 = height)
                    End If
                    ' row stays Nothing when no V700 row has s8 equal to the width and s9 equal
                    ' to the height. In that case -1 is returned.
                    If Not IsNothing(row) Then
                        ' Callers use this value directly as the position in V110.V700 to read the
                        ' dimension columns.
                        returnValue = row.Index
                    End If
            End Select
        Loop Until done
        Return returnValue
    End Function

    ''' <summary>
    ''' Resolves the 300 and 700 indexes the same way as Vars_SFC_A, but reads depth from column 4
    ''' of the V700 row instead of fixing it. It also returns the VDIIND string.
    ''' </summary>
    Private Function Vars_SCF_B(ByVal V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim br, hr, tr As Double
        Dim iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700 As Integer
        iV300 = VDIINDEX_SCF_B(V110, ordercode, "300")
        iV700 = VDIINDEX_SCF_B(V110, ordercode, "700")
        Dim sVDIIND = CopyIndexToString(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        br = CInt(V110.V700(iV700).sArray(2))
        hr = CInt(V110.V700(iV700).sArray(3))
        tr = CInt(V110.V700(iV700).sArray(4))
        Dim vars = CopyIndexToDic(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        vars.Add("BR", br.ToString)
        vars.Add("HR", hr.ToString)
        vars.Add("TR", tr.ToString)
        vars.Add("VDIIND", sVDIIND)
        Return vars
    End Function

    ''' <summary>
    ''' Also asks for a 400 index, but the SCF_C resolver has no branch for "400", so iV400 becomes
    ''' -1 rather than staying 0. No VDIIND entry is added.
    ''' </summary>
    Private Function Vars_SCF_C(ByVal V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim br, hr, tr As Double
        Dim iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700 As Integer
        iV300 = VDIINDEX_SCF_C(V110, ordercode, "300")
        iV400 = VDIINDEX_SCF_C(V110, ordercode, "400")
        iV700 = VDIINDEX_SCF_C(V110, ordercode, "700")
        ' CDbl keeps fractional dimensions, unlike the CInt used by the other builders. Both
        ' conversions parse with the current culture's number format.
        br = CDbl(V110.V700(iV700).sArray(2))
        hr = CDbl(V110.V700(iV700).sArray(3))
        tr = CDbl(V110.V700(iV700).sArray(4))
        Dim vars = CopyIndexToDic(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        vars.Add("BR", br.ToString)
        vars.Add("HR", hr.ToString)
        vars.Add("TR", tr.ToString)
        Return vars
    End Function

    ''' <summary>
    ''' Follows the same steps as VDIINDEX_SCF_B. Only "300" (GAL → 1, STA → 2) and "700" (row
    ''' matched by width and height) give a value; any other Satzart returns -1.
    ''' </summary>
    Private Function VDIINDEX_SCF_C(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim returnValue As Integer = -1
        Dim done As Boolean
        Do
            done = True
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    Dim value As String = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation
                    Select Case value
                        Case "GAL"
                            returnValue = 1
                        Case "STA"
                            returnValue = 2
                    End Select
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim height, width As String
                    width = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x"c)(0)
                    height = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split("x"c)(1)
                    Dim row As VDI100.VDI700 = Nothing
                    'Eindeutige Identifikation in der Dimension 800+0: Breite - 800+1: Tiefe - 800+2: Höhe - 800+3: Staubklasse - 800+4: Filterfeldtiefe
                    If V110.V700.Any(Function(x) x.s8 = width) Then
                        row = V110.V700.FirstOrDefault(Function(x) x.s8 = width AndAlso x.s9 = height)
                    End If
                    ' As in VDIINDEX_SCF_B, row stays Nothing when no V700 row matches both width
                    ' and height, and -1 is returned.
                    If Not IsNothing(row) Then
                        returnValue = row.Index
                    End If
            End Select
        Loop Until done
        Return returnValue

    End Function

    ''' <summary>
    ''' Has the same shape as Vars_SCF_B, but resolves the 300 and 700 indexes through VDIINDEX_MF.
    ''' Depth comes from column 4, and VDIIND is included.
    ''' </summary>
    Private Function Vars_MF(ByVal V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim br, hr, tr As Double
        Dim iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700 As Integer
        iV300 = VDIINDEX_MF(V110, ordercode, "300")
        iV700 = VDIINDEX_MF(V110, ordercode, "700")
        Dim sVDIIND = CopyIndexToString(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        ' As in the SCF builders, CInt rounds halves to even, and the resolved index must match an
        ' existing V700 row.
        br = CInt(V110.V700(iV700).sArray(2))
        hr = CInt(V110.V700(iV700).sArray(3))
        tr = CInt(V110.V700(iV700).sArray(4))
        Dim vars = CopyIndexToDic(iV160, iV200, iV250, iV260, iV300, iV350, iV360, iV400, iV450, iV460, iV500, iV550, iV560, iV700)
        vars.Add("BR", br.ToString)
        vars.Add("HR", hr.ToString)
        vars.Add("TR", tr.ToString)
        vars.Add("VDIIND", sVDIIND)
        Return vars
    End Function

#End Region
End Class
