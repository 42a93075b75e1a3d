' Builds the name-to-value variable dictionaries for several product families from an order code.
' Each Vars_ function first resolves one index per record type (160 to 700), either by decoding
' the order code with VDIINDEX_VDW or VDIINDEX_ADLQ, or by reading the V800 entry selected by
' ordercode.VDI800. The 700 index then picks the V110 entry whose first V730 row supplies the
' dimension values. The indices are packed through CopyIndexToString and CopyIndexToDic, and the
' named dimension and colour entries are added to that same dictionary. The 700 index must be
' resolved before any dimension is read.
Option Strict Off
Option Explicit On

Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Maps one record type code (Satzart) to an index for this family. New order codes read the
    ''' presentation of an option in part "01". Older codes are probed letter by letter with Query.
    ''' The index stays -1 when nothing matches or the record type has no rule.
    ''' </summary>
    Private Function VDIINDEX_VDL(ByVal ordercode As IOrdercodeBase, Satzart As String) As Integer
        Dim se_ind As Integer = -1
        ' oc is only filled for new order codes, and every branch that uses it is guarded by
        ' IsNewOrderCode. Any order code reporting IsNewOrderCode must be an OrdercodeAdapter, or
        ' DirectCast throws InvalidCastException.
        Dim oc As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then oc = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode

        Dim arrOrderCode As String() = ordercode.Part(eOrderCodePart.FirstAndSecondSelectionParameters).Split("-"c)

        ' Loop While False makes the body run exactly once; the Select Case picks the single rule
        ' for the requested record type.
        Do
            Select Case Satzart
                Case "160"
                    Dim s_wind As String
                    If ordercode.IsNewOrderCode Then
                        ' The presentation of option "05" is used as it stands; anything other
                        ' than "K" or "S" leaves the index at -1.
                        s_wind = oc.GetPart("01").GetOption("05").CurrentPresentation
                    Else
                        s_wind = ""
                        ' The Query checks run in sequence, so a later match overwrites an earlier
                        ' one: if both K and S match, s_wind ends as "S" and the index is 8.
                        If ordercode.Query("K") Then s_wind = "K"
                        If ordercode.Query("S") Then s_wind = "S"
                    End If
                    Select Case s_wind
                        Case "K"
                            se_ind = 2
                        Case "S"
                            se_ind = 8
                    End Select
                Case "200"
                    Dim s_wind As String
                    If ordercode.IsNewOrderCode Then
                        s_wind = oc.GetPart("01").GetOption("01").CurrentPresentation
                    Else
                        s_wind = ""
                        If ordercode.Query("A") Then s_wind = "A"
                        If ordercode.Query("B") Then s_wind = "B"
                    End If
                    Select Case s_wind
                        Case "A"
                            se_ind = 1
                        Case "B"
                            se_ind = 2
                    End Select
                ' Record types with an empty Case keep the initial -1.
                Case "250"

                Case "260"

                Case "300"
                    Dim s_wind As String
                    If ordercode.IsNewOrderCode Then
                        s_wind = oc.GetPart("01").GetOption("02").CurrentPresentation
                    Else
                        s_wind = ""
                        If ordercode.Query("V") Then s_wind = "V"
                        If ordercode.Query("H") Then s_wind = "H"
                        ' Of V, H and F, the last one that matches wins, e.g. V and F both present
                        ' gives 3.
                        If ordercode.Query("F") Then s_wind = "F"
                    End If
                    Select Case s_wind
                        Case "V"
                            se_ind = 1
                        Case "H"
                            se_ind = 2
                        Case "F"
                            se_ind = 3
                    End Select
                Case "350"

                Case "360"

                Case "400"
                    ' Types 400 and 450 are fixed at 1 and 2 whatever the order code holds.
                    se_ind = 1
                Case "450"
                    se_ind = 2
                Case "460"

                Case "500"

                Case "550"

                Case "560"

                Case "700"
                    'Sonderangabe
                    ' breite>hoehe>tiefe
                    Dim dv3 As String = String.Format("{0}", ordercode.Part(eOrderCodePart.SecondPart))
                    Dim v700Entry As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(n) StrComp(n.Text, dv3, vbTextCompare) = 0) Then
                        v700Entry = V110.V700.First(Function(n) StrComp(n.Text, dv3, vbTextCompare) = 0)
                    End If
                    ' Without a matching V700 entry the 700 index stays -1.
                    If Not CYSADEX.Core.Extensions.VBLang.IsNothing(v700Entry) Then se_ind = v700Entry.Index
            End Select
        Loop While False

        Return se_ind
    End Function

    ''' <summary>
    ''' Collects VDW variables. Every record type index comes from VDIINDEX_VDW, and positions 3 to
    ''' 14 of sArray in the first V730 row of the 700 entry become dimension values. This relies on
    ''' the 700 lookup having found an entry, because se700_ind is passed to V110 as it stands.
    ''' </summary>
    Private Function Vars_VDW(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim farbe1 As Integer
        Dim farbe2 As Integer
        Dim farbe3 As Integer
        Dim se160_ind As Integer = VDIINDEX_VDW(ordercode, "160")
        Dim se200_ind As Integer = VDIINDEX_VDW(ordercode, "200")
        Dim se250_ind As Integer = VDIINDEX_VDW(ordercode, "250")
        Dim se260_ind As Integer = VDIINDEX_VDW(ordercode, "260")
        Dim se300_ind As Integer = VDIINDEX_VDW(ordercode, "300")
        Dim se350_ind As Integer = VDIINDEX_VDW(ordercode, "350")
        Dim se360_ind As Integer = VDIINDEX_VDW(ordercode, "360")
        Dim se400_ind As Integer = VDIINDEX_VDW(ordercode, "400")
        Dim se450_ind As Integer = VDIINDEX_VDW(ordercode, "450")
        Dim se460_ind As Integer = VDIINDEX_VDW(ordercode, "460")
        Dim se500_ind As Integer = VDIINDEX_VDW(ordercode, "500")
        Dim se550_ind As Integer = VDIINDEX_VDW(ordercode, "550")
        Dim se560_ind As Integer = VDIINDEX_VDW(ordercode, "560")
        Dim se700_ind As Integer = VDIINDEX_VDW(ordercode, "700")
        ' The sArray elements are converted to Integer implicitly, which Option Strict Off allows.
        Dim H2 As Integer = V110(se700_ind).V730(1).sArray(3)
        Dim H3 As Integer = V110(se700_ind).V730(1).sArray(4)
        Dim S410 As Integer = V110(se700_ind).V730(1).sArray(5)
        Dim S510 As Integer = V110(se700_ind).V730(1).sArray(6)
        Dim S520 As Integer = V110(se700_ind).V730(1).sArray(7)
        Dim S530 As Integer = V110(se700_ind).V730(1).sArray(8)
        Dim S540 As Integer = V110(se700_ind).V730(1).sArray(9)
        Dim S550 As Integer = V110(se700_ind).V730(1).sArray(10)
        Dim S560 As Integer = V110(se700_ind).V730(1).sArray(11)
        Dim S570 As Integer = V110(se700_ind).V730(1).sArray(12)
        Dim S580 As Integer = V110(se700_ind).V730(1).sArray(13)
        Dim S590 As Integer = V110(se700_ind).V730(1).sArray(14)
        ' The colour values are the raw 400, 450 and 460 indices; with VDIINDEX_VDW the first two
        ' are always 1 and 2.
        farbe1 = se400_ind
        farbe2 = se450_ind
        farbe3 = se460_ind
        ' Both helpers take the 14 indices in the fixed order 160 to 700. The dictionary is then
        ' extended with Add, which throws on a duplicate key, so the keys added below must not
        ' already come from CopyIndexToDic.
        Dim vdiIndexString = CopyIndexToString(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)
        Dim VarDict = CopyIndexToDic(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)

        ' Key names do not follow the variable names: position 3 becomes "B", position 4 becomes
        ' "D", and key "H2" holds S510 (position 6), not the local H2.
        VarDict.Add("B", H2.ToString)
        VarDict.Add("D", H3.ToString)
        VarDict.Add("H1", S410.ToString)
        VarDict.Add("H2", S510.ToString)
        ' "K" takes position 8 (S530) and "P" takes position 7 (S520), so the key order here is
        ' not the position order.
        VarDict.Add("K", S530.ToString)
        VarDict.Add("P", S520.ToString)
        VarDict.Add("Q", S540.ToString)
        VarDict.Add("R", S550.ToString)
        VarDict.Add("A", S560.ToString)
        VarDict.Add("I", S570.ToString)
        VarDict.Add("L1", S580.ToString)
        VarDict.Add("L2", S590.ToString)
        VarDict.Add("FARBE1", farbe1.ToString)
        VarDict.Add("FARBE2", farbe2.ToString)
        VarDict.Add("FARBE3", farbe3.ToString)
        VarDict.Add("VDIIND", vdiIndexString)

        Return VarDict
    End Function

    ''' <summary>
    ''' Same scheme as VDIINDEX_VDL with VDW-specific rules: 200 from option "01" (R/Q), 300 from
    ''' option "03" (V/H/X), 350 from option "04", and 460 from a pole option combined with part
    ''' "04". Type 700 splits the second part at "x".
    ''' </summary>
    Private Function VDIINDEX_VDW(ByVal ordercode As IOrdercodeBase, Satzart As String) As Integer
        Dim se_ind As Integer = -1
        Dim oc As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then oc = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode

        Do
            Select Case Satzart
                Case "160"

                Case "200"
                    Dim s_wind As String
                    If ordercode.IsNewOrderCode Then
                        s_wind = oc.GetPart("01").GetOption("01").CurrentPresentation
                    Else
                        s_wind = ""
                        If ordercode.Query("R") Then s_wind = "R"
                        ' Q is checked after R, so Q wins when both match.
                        If ordercode.Query("Q") Then s_wind = "Q"
                    End If
                    Select Case s_wind
                        Case "R"
                            se_ind = 1
                        Case "Q"
                            se_ind = 2
                    End Select
                Case "250"

                Case "260"

                Case "300"
                    Dim s_wind As String
                    If ordercode.IsNewOrderCode Then
                        s_wind = oc.GetPart("01").GetOption("03").CurrentPresentation
                    Else
                        s_wind = ""
                        If ordercode.Query("V") Then s_wind = "V"
                        If ordercode.Query("H") Then s_wind = "H"
                        If ordercode.Query("X") Then s_wind = "X"
                    End If
                    Select Case s_wind
                        Case "V"
                            se_ind = 1
                        Case "H"
                            se_ind = 2
                        Case "X"
                            se_ind = 3
                    End Select
                Case "350"
                    Dim s_wind As String
                    If ordercode.IsNewOrderCode Then
                        s_wind = oc.GetPart("01").GetOption("04").CurrentPresentation
                    Else
                        s_wind = ""
                        If ordercode.Query("M") Then s_wind = "M"
                    End If
                    ' Unlike the other types, 350 is never -1. "M", or "MN" for new codes, gives
                    ' 2, and any other presentation, including an empty one, gives 1.
                    Select Case s_wind
                        Case "M"
                            se_ind = 2
                        Case "MN"
                            se_ind = 2
                        Case Else
                            se_ind = 1
                    End Select
                Case "360"

                Case "400"
                    se_ind = 1
                Case "450"
                    se_ind = 2
                Case "460"
                    ' New codes choose a default from part "01" option "02" (Z gives 51, A gives
                    ' 53), and part "04" option "01" may then refine it. For example, A with "Q21"
                    ' gives 52. Z with "Q11" keeps 51, because the Z branch has no Q11 case. Any
                    ' other first option leaves -1.
                    If ordercode.IsNewOrderCode Then
                        Select Case oc.GetPart("01").GetOption("02").CurrentPresentation
                            Case "Z"
                                se_ind = 51
                                Select Case oc.GetPart("04").GetOption("01").CurrentPresentation
                                    Case "0Z"
                                        se_ind = 51
                                    Case "Q21"
                                        se_ind = 52
                                End Select
                            Case "A"
                                se_ind = 53
                                Select Case oc.GetPart("04").GetOption("01").CurrentPresentation
                                    Case "0A"
                                        se_ind = 53
                                    Case "Q11"
                                        se_ind = 51
                                    Case "Q21"
                                        se_ind = 52
                                End Select
                            Case Else

                        End Select
                    Else
                        ' Select Case True takes the first true Case, so Z is tested before A and
                        ' wins if both match. Unlike the new-code path there is no default here: Z
                        ' with neither "0" nor "Q21" in the third part stays -1.
                        Select Case True
                            Case ordercode.Query("Z") 'Minuspol links
                                Select Case True
                                    Case ordercode.Query("0", eOrderCodePart.ThirdPart)
                                        se_ind = 51
                                    Case ordercode.Query("Q21", eOrderCodePart.ThirdPart)
                                        se_ind = 52
                                End Select
                            Case ordercode.Query("A") 'Minuspol Oben
                                Select Case True
                                    ' "0" is tested first, so a third part that matches both "0"
                                    ' and another code maps to 53.
                                    Case ordercode.Query("0", eOrderCodePart.ThirdPart)
                                        se_ind = 53
                                    Case ordercode.Query("Q11", eOrderCodePart.ThirdPart)
                                        se_ind = 51
                                    Case ordercode.Query("Q21", eOrderCodePart.ThirdPart)
                                        se_ind = 52
                                End Select
                            Case Else

                        End Select
                    End If

                Case "500"
                    ' Base wird immer als Positiv betrachtet

                Case "550"

                Case "560"

                Case "700"
                    ' The second part must contain a lowercase "x": Split is case-sensitive, and
                    ' with no "x" there is no element 1, so indexing it throws. Only the first two
                    ' pieces are used, so "300x200x100" becomes "300 x 200", matching the spaced
                    ' V700 text form.
                    Dim arrOrderCode As String() = ordercode.Part(eOrderCodePart.SecondPart).Split("x"c)
                    Dim dv3 As String = String.Format("{0} x {1}", arrOrderCode(0), arrOrderCode(1))
                    Dim v700Entry As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(n) StrComp(n.Text, dv3, vbTextCompare) = 0) Then
                        v700Entry = V110.V700.First(Function(n) StrComp(n.Text, dv3, vbTextCompare) = 0)
                    End If
                    If Not CYSADEX.Core.Extensions.VBLang.IsNothing(v700Entry) Then se_ind = v700Entry.Index
            End Select
        Loop While False

        Return se_ind
    End Function

    ''' <summary>
    ''' Collects WD variables. Unlike VDW, the indices are not decoded but read from the V800 entry
    ''' selected by ordercode.VDI800, one per eSatzart member.
    ''' </summary>
    Private Function Vars_WD(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim se160_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA160)
        Dim se200_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA200)
        Dim se250_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA250)
        Dim se260_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA260)
        Dim se300_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA300)
        Dim se350_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA350)
        Dim se360_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA360)
        Dim se400_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA400)
        Dim se450_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA450)
        Dim se460_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA460)
        Dim se500_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA500)
        Dim se550_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA550)
        Dim se560_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA560)
        Dim se700_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA700)
        Dim se71001_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA71001)
        Dim se71002_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA71002)

        Dim vdiIndexString = CopyIndexToString(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)
        Dim VarDict = CopyIndexToDic(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)
        VarDict.Add("VDIIND", vdiIndexString)

        ' These are Doubles that start at 0, so if the 300 index is 1 or lower, every dimension
        ' key is "0" and ZL, LIP and ME are "0" as well.
        Dim S410, S510, S570, S580, S590, S804, S560 As Double
        Dim ZL As Integer
        Dim LIP As Integer
        Dim [ME] As Integer
        ' Sollte eine Schnittfuge vorhanden sein, Behälterhöhe bestimmen
        If se300_ind > 1 Then
            'Behälterhöhe K=Innenabmessung
            S410 = CInt(V110(se700_ind).V730(1).sArray(3))
            ' CInt rounds the stored value to a whole number before it is widened back to Double.
            S510 = CInt(V110(se700_ind).V730(1).sArray(4))
            S570 = CInt(V110(se700_ind).V730(1).sArray(5))
            S580 = CInt(V110(se700_ind).V730(1).sArray(6))
            S590 = CInt(V110(se700_ind).V730(1).sArray(7))
            ' Only for the 300 index 3 is a height of exactly 567 replaced by 590; other heights
            ' pass unchanged.
            If se300_ind = 3 Then
                If S410 = 567 Then S410 = 590
            End If
            ' Double division keeps halves: S570 = 300 gives 215, and S570 = 301 gives 215.5. The
            ' dictionary text then comes from ToString under the current culture, so the decimal
            ' separator can differ between machines.
            S560 = S570 / 2 + 65
            ' H1 defaults to 3 and becomes 8 only when both the 200 and 300 indices are 2.
            S804 = 3
            If se200_ind = 2 Then
                If se300_ind = 2 Then S804 = 8
            End If
            ' ZL, LIP and ME are 0/1 flags from the 250 index being 1, the 360 index being 2, and
            ' the 350 index being 2.
            ZL = 0
            If se250_ind = 1 Then ZL = 1
            LIP = 0
            If se360_ind = 2 Then LIP = 1
            [ME] = 0
            If se350_ind = 2 Then [ME] = 1
        End If

        ' WD adds only two colour keys; the 460 index reaches the dictionary only through
        ' CopyIndexToDic and VDIIND.
        Dim FARBE1 As Integer = se400_ind
        Dim FARBE2 As Integer = se450_ind
        ' Mapping: K from position 3, H from 4, D from 5, A from 6 and P from 7, then H1 from S804
        ' and H2 from the derived S560.
        VarDict.Add("K", S410.ToString)
        VarDict.Add("H", S510.ToString)
        VarDict.Add("D", S570.ToString)
        VarDict.Add("A", S580.ToString)
        VarDict.Add("P", S590.ToString)
        VarDict.Add("H1", S804.ToString)
        VarDict.Add("H2", S560.ToString)
        VarDict.Add("ZL", ZL.ToString)
        VarDict.Add("LIP", LIP.ToString)
        VarDict.Add("ME", [ME].ToString)
        VarDict.Add("FARBE1", FARBE1.ToString)
        VarDict.Add("FARBE2", FARBE2.ToString)

        Return VarDict
    End Function

    ''' <summary>
    ''' Collects XARTO variables, with indices read from the V800 entry like WD. Positions 3 to 5 of
    ''' the first V730 row are read unconditionally, so the 700 index must address an existing V110
    ''' entry.
    ''' </summary>
    Private Function Vars_XARTO(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim farbe1 As Integer
        Dim farbe2 As Integer

        Dim se160_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA160)
        Dim se200_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA200)
        Dim se250_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA250)
        Dim se260_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA260)
        Dim se300_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA300)
        Dim se350_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA350)
        Dim se360_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA360)
        Dim se400_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA400)
        Dim se450_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA450)
        Dim se460_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA460)
        Dim se500_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA500)
        Dim se550_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA550)
        Dim se560_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA560)
        Dim se700_ind As Integer = V110.V800(ordercode.VDI800).Item(VDI100.eSatzart.SA700)

        Dim vdiIndexString = CopyIndexToString(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)
        Dim VarDict = CopyIndexToDic(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)

        Dim S410 As Integer = V110(se700_ind).V730(1).sArray(3)
        Dim S510 As Integer = V110(se700_ind).V730(1).sArray(4)
        Dim S570 As Integer = V110(se700_ind).V730(1).sArray(5)

        farbe1 = se400_ind
        farbe2 = se450_ind


        ' Position 3 becomes "Q", position 4 "H2" and position 5 "H3".
        VarDict.Add("Q", S410.ToString)
        VarDict.Add("H2", S510.ToString)
        VarDict.Add("H3", S570.ToString)


        VarDict.Add("FARBE1", farbe1.ToString)
        VarDict.Add("FARBE2", farbe2.ToString)
        VarDict.Add("VDIIND", vdiIndexString)

        Return VarDict
    End Function

    ''' <summary>
    ''' Collects ADLQ variables from indices decoded by VDIINDEX_ADLQ, reading positions 3 to 8 of
    ''' the first V730 row of the 700 entry.
    ''' </summary>
    Private Function Vars_ADLQ(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim farbe1 As Integer
        Dim farbe2 As Integer

        Dim se160_ind As Integer = VDIINDEX_ADLQ(ordercode, "160")
        Dim se200_ind As Integer = VDIINDEX_ADLQ(ordercode, "200")
        Dim se250_ind As Integer = VDIINDEX_ADLQ(ordercode, "250")
        Dim se260_ind As Integer = VDIINDEX_ADLQ(ordercode, "260")
        Dim se300_ind As Integer = VDIINDEX_ADLQ(ordercode, "300")
        Dim se350_ind As Integer = VDIINDEX_ADLQ(ordercode, "350")
        Dim se360_ind As Integer = VDIINDEX_ADLQ(ordercode, "360")
        Dim se400_ind As Integer = VDIINDEX_ADLQ(ordercode, "400")
        Dim se450_ind As Integer = VDIINDEX_ADLQ(ordercode, "450")
        Dim se460_ind As Integer = VDIINDEX_ADLQ(ordercode, "460")
        Dim se500_ind As Integer = VDIINDEX_ADLQ(ordercode, "500")
        Dim se550_ind As Integer = VDIINDEX_ADLQ(ordercode, "550")
        Dim se560_ind As Integer = VDIINDEX_ADLQ(ordercode, "560")
        Dim se700_ind As Integer = VDIINDEX_ADLQ(ordercode, "700")
        Dim S410 As Integer = V110(se700_ind).V730(1).sArray(3)
        Dim S510 As Integer = V110(se700_ind).V730(1).sArray(4)
        Dim S570 As Integer = V110(se700_ind).V730(1).sArray(5)
        Dim S580 As Integer = V110(se700_ind).V730(1).sArray(6)
        Dim S590 As Integer = V110(se700_ind).V730(1).sArray(7)
        Dim S600 As Integer = V110(se700_ind).V730(1).sArray(8)

        farbe1 = se400_ind
        farbe2 = se450_ind

        ' A 450 index of 1 is reported as colour 10; other values pass through. The index
        ' dictionary and VDIIND still carry the original 1, because they are built from se450_ind.
        If se450_ind = 1 Then
            farbe2 = 10
        End If

        Dim vdiIndexString = CopyIndexToString(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)
        Dim VarDict = CopyIndexToDic(se160_ind, se200_ind, se250_ind, se260_ind, se300_ind, se350_ind, se360_ind, se400_ind, se450_ind, se460_ind, se500_ind, se550_ind, se560_ind, se700_ind)

        ' "B" comes from the last position read (8), and the others follow positions 3 to 7 in the
        ' order D, H, K, Q1, Q2.
        VarDict.Add("B", S600.ToString)
        VarDict.Add("D", S410.ToString)
        VarDict.Add("H", S510.ToString)
        VarDict.Add("K", S570.ToString)
        VarDict.Add("Q1", S580.ToString)
        VarDict.Add("Q2", S590.ToString)

        VarDict.Add("FARBE1", farbe1.ToString)
        VarDict.Add("FARBE2", farbe2.ToString)
        VarDict.Add("VDIIND", vdiIndexString)

        Return VarDict
    End Function

End Class
