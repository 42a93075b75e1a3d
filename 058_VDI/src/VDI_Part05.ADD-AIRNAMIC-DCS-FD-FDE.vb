' Turns an order code into the set of named values used to fill a VDI record, with one variant
' each for AIRNAMIC, DCS, FD and FDE. Each Vars_ function first gets one integer index per record
' type (Satzart "160" to "700"). AIRNAMIC reads them from the V110.V800 table keyed by the order
' code's VDI800 value; the others call a VDIINDEX_ helper that inspects the order code text or its
' option presentations. The "700" index then selects a V110 entry whose V730(1).sArray positions
' supply the named values. The indices go to CopyIndexToString and CopyIndexToDic in one fixed
' order, and the returned dictionary is extended with the named values, FARBE1, FARBE2 and VDIIND.
Imports System.Dynamic
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Presentation
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Model
Imports Tools.OrderCode
Imports VDI100

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Maps one record type to an index for an ADD order code; record types without a rule, and any
    ''' unknown type, return -1. Other results are 1 or 2 from substring tests on Part00 or the new
    ''' order code's options, fixed values for "400" and "450", and the matching V700 entry's Index
    ''' for "700".
    ''' </summary>
    Private Function VDIINDEX_ADD(ordercode As IOrdercodeBase, Satzart As String) As Int32
        Dim ret As Int32 = -1
        Dim eOrderCode As IOC.IOrderCode = Nothing
        ' The cast to OrdercodeAdapter only happens for new-style codes, so such a code must be an
        ' OrdercodeAdapter or the conversion throws; for old-style codes eOrderCode stays Nothing
        ' and is only read inside IsNewOrderCode branches.
        If ordercode.IsNewOrderCode Then
            eOrderCode = CType(ordercode, OrdercodeAdapter).NewOrdercode
        End If
        ' The Do loop runs its body once and leaves through Exit Do, so it only groups the Select
        ' Case and ret is set at most once per call.
        Do
            Select Case Satzart
                Case "160"

                Case "200"
                    ' This is a substring test, not a part comparison: Part00 "ADD-Q-20" gives 2,
                    ' while "ADD-Q20" gives 1 because the trailing hyphen is required.
                    ret = If(ordercode.Part(eOrderCodePart.Part00).Contains("-Q-"), 2, 1)
                Case "250"

                Case "260"

                Case "300"
                    ' "H-" matches anywhere in Part00, including the end of a longer segment, so
                    ' "XH-1" yields 2 just as "H-1" does.
                    ret = If(ordercode.Part(eOrderCodePart.Part00).Contains("H-"), 2, 1)
                Case "350"
                    If ordercode.IsNewOrderCode Then
                        ' New-style codes decide from the presentation of option "04" in part
                        ' "01": "M" and "MN" give 2, and any other presentation gives 1.
                        Select Case eOrderCode.GetPart("01").GetOption("04").CurrentPresentation
                            Case "M", "MN"
                                ret = 2
                            Case Else
                                ret = 1
                        End Select
                    Else
                        ' Old-style codes test for "-M" anywhere in Part00, so "ADD-MN" also gives
                        ' 2, matching the new-style "MN" case.
                        ret = If(ordercode.Part(eOrderCodePart.Part00).Contains("-M"), 2, 1)
                    End If

                Case "360"

                Case "400"
                    ret = 1
                Case "450"
                    ret = 2
                Case "460"

                Case "500"

                Case "550"

                Case "560"

                Case "700"
                    'Since VDI100, Einsatzfall : Part01
                    Dim partNo01 As String = ordercode.Part(eOrderCodePart.Part01)
                    Dim vdiEntry As VDI700 = Nothing
                    ' Any followed by First scans V700 twice; the first entry whose ModelType
                    ' equals Part01 exactly (case-sensitive) wins, so duplicate model types
                    ' resolve to the earliest one.
                    If V110.V700.Any(Function(item As VDI700) item.ModelType.Equals(partNo01)) Then
                        vdiEntry = V110.V700.First(Function(item As VDI700) item.ModelType.Equals(partNo01))
                    End If
                    ' When no model type matches, vdiEntry stays Nothing and the "700" index stays
                    ' -1.
                    If Not vdiEntry.IsNothing Then
                        ret = vdiEntry.Index
                    End If

                Case Else

            End Select

            Exit Do
        Loop
        Return ret
    End Function

    ''' <summary>
    ''' Builds the value set for an AIRNAMIC order code. Unlike the other Vars_ functions, it takes
    ''' every index except "160" from the V110.V800 row selected by ordercode.VDI800, one column per
    ''' eSatzart value.
    ''' </summary>
    Private Function Vars_AIRNAMIC(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer
        ' A_160 is never assigned, so it is passed on as 0.
        Dim A_160 As Integer
        Dim A_200 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA200)
        Dim A_250 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA250)
        Dim A_260 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA260)
        Dim A_300 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA300)
        Dim A_350 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA350)
        Dim A_360 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA360)
        Dim A_400 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA400)
        Dim A_450 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA450)
        Dim A_460 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA460)
        Dim A_500 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA500)
        Dim A_550 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA550)
        Dim A_560 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA560)
        Dim A_700 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA700)
        Dim A_760 As Integer = V110.V800(ordercode.VDI800)(eSatzart.SA760)

        ' The "700" index picks the V110 entry, and positions 3 to 10 of its V730(1).sArray become
        ' D1, D2, Q1, Q2, D3, A, H and X in that order, so this position-to-name mapping must
        ' follow that record's layout.
        Dim D1 As Integer = V110(A_700).V730(1).sArray(3)
        Dim D2 As Integer = V110(A_700).V730(1).sArray(4)
        Dim Q1 As Integer = V110(A_700).V730(1).sArray(5)
        Dim Q2 As Integer = V110(A_700).V730(1).sArray(6)
        Dim D3 As Integer = V110(A_700).V730(1).sArray(7)
        Dim A As Integer = V110(A_700).V730(1).sArray(8)
        Dim H As Integer = V110(A_700).V730(1).sArray(9)
        Dim X As Integer = V110(A_700).V730(1).sArray(10)

        ' FARBE1 and FARBE2 are fixed at 1 and 2 here, whereas the other Vars_ functions take them
        ' from the "400" and "450" indices.
        FARBE1 = 1
        FARBE2 = 2

        ' Both helpers receive the fourteen indices in the same order, from "160" up to "700".
        Dim VDIIND As String = CopyIndexToString(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                                                 A_550, A_560, A_700)

        ' Dictionary.Add throws ArgumentException on a duplicate key, so none of the names added
        ' below may already be a key that CopyIndexToDic put in the dictionary.
        Dim ret As Dictionary(Of String, String) = CopyIndexToDic(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                            A_550, A_560, A_700)
        With ret
            .Add("D1", D1.ToString)
            .Add("D2", D2.ToString)
            .Add("Q1", Q1.ToString)
            .Add("Q2", Q2.ToString)
            .Add("D3", D3.ToString)
            .Add("A", A.ToString)
            .Add("H", H.ToString)
            .Add("X", X.ToString)
            .Add("FARBE1", FARBE1.ToString)
            .Add("FARBE2", FARBE2.ToString)
            .Add("VDIIND", VDIIND)
        End With

        Return ret
    End Function

    ''' <summary>
    ''' Builds the value set for a DCS order code from VDIINDEX_DCS and reads eleven values,
    ''' positions 3 to 13 of V730(1).sArray, more than any other variant.
    ''' </summary>
    Private Function Vars_DCS(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim FARBE1, FARBE2 As Integer
        'VDI Index pro Teil/Satzart
        Dim A_160 As Integer = VDIINDEX_DCS(ordercode, "160")
        Dim A_200 As Integer = VDIINDEX_DCS(ordercode, "200")
        Dim A_250 As Integer = VDIINDEX_DCS(ordercode, "250")
        Dim A_260 As Integer = VDIINDEX_DCS(ordercode, "260")
        Dim A_300 As Integer = VDIINDEX_DCS(ordercode, "300")
        Dim A_350 As Integer = VDIINDEX_DCS(ordercode, "350")
        Dim A_360 As Integer = VDIINDEX_DCS(ordercode, "360")
        Dim A_400 As Integer = VDIINDEX_DCS(ordercode, "400")
        Dim A_450 As Integer = VDIINDEX_DCS(ordercode, "450")
        Dim A_460 As Integer = VDIINDEX_DCS(ordercode, "460")
        Dim A_500 As Integer = VDIINDEX_DCS(ordercode, "500")
        Dim A_550 As Integer = VDIINDEX_DCS(ordercode, "550")
        Dim A_560 As Integer = VDIINDEX_DCS(ordercode, "560")
        Dim A_700 As Integer = VDIINDEX_DCS(ordercode, "700")

        Dim VDIIND As String = CopyIndexToString(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                                                 A_550, A_560, A_700)

        Dim ret As Dictionary(Of String, String) = CopyIndexToDic(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                            A_550, A_560, A_700)
        With ret

            ' These reads sit inside the With block only for grouping. They use the same
            ' V110(A_700) entry as the other variants and map positions 3 to 13 to A, B, C, D, H1,
            ' H2, H3, K, K1, R and Q.
            Dim A As Integer = V110(A_700).V730(1).sArray(3)
            Dim B As Integer = V110(A_700).V730(1).sArray(4)
            Dim C As Integer = V110(A_700).V730(1).sArray(5)
            Dim D As Integer = V110(A_700).V730(1).sArray(6)
            Dim H1 As Integer = V110(A_700).V730(1).sArray(7)
            Dim H2 As Integer = V110(A_700).V730(1).sArray(8)
            Dim H3 As Integer = V110(A_700).V730(1).sArray(9)
            Dim K As Integer = V110(A_700).V730(1).sArray(10)
            Dim K1 As Integer = V110(A_700).V730(1).sArray(11)
            Dim R As Integer = V110(A_700).V730(1).sArray(12)
            Dim Q As Integer = V110(A_700).V730(1).sArray(13)


            ' VDIINDEX_DCS always returns 1 for "400" and 2 for "450", so FARBE1 and FARBE2 come
            ' out as 1 and 2, the same values AIRNAMIC sets directly.
            FARBE1 = A_400
            FARBE2 = A_450
            .Add("A", A.ToString)
            .Add("B", B.ToString)
            .Add("C", C.ToString)
            .Add("D", D.ToString)
            .Add("H1", H1.ToString)
            .Add("H2", H2.ToString)
            .Add("H3", H3.ToString)
            .Add("K", K.ToString)
            .Add("K1", K1.ToString)
            .Add("R", R.ToString)
            .Add("Q", Q.ToString)
            .Add("FARBE1", FARBE1.ToString)
            .Add("FARBE2", FARBE2.ToString)
            .Add("VDIIND", VDIIND)
        End With

        Return ret
    End Function

    ''' <summary>
    ''' Maps one record type to an index for a DCS order code, using substring tests on Part00 and a
    ''' V700 lookup on Part01; record types with no rule return -1.
    ''' </summary>
    Private Function VDIINDEX_DCS(ordercode As IOrdercodeBase, Satzart As String) As Int32
        Dim ret As Int32 = -1
        Dim parts As String() = ordercode.Part(eOrderCodePart.Part00).Split("-"c)
        Do
            Select Case Satzart
                Case "160"

                Case "200"
                    ' "-H-" needs hyphens on both sides, so only a standalone H segment, such as
                    ' in "DCS-H-40", gives 2.
                    ret = If(ordercode.Part(eOrderCodePart.Part00).Contains("-H-"), 2, 1)
                Case "250"

                Case "260"
                    ' The four tests run in sequence and each later match overrides an earlier
                    ' one, so their order matters. Part00 "DCS-AK" first matches "-A" (3) and then
                    ' "-AK" (4), ending at 4. A code containing none of the four keeps -1.
                    If ordercode.Part(eOrderCodePart.Part00).Contains("-K") Then
                        ret = 1
                    End If
                    If ordercode.Part(eOrderCodePart.Part00).Contains("-US") Then
                        ret = 2
                    End If
                    If ordercode.Part(eOrderCodePart.Part00).Contains("-A") Then
                        ret = 3
                    End If
                    If ordercode.Part(eOrderCodePart.Part00).Contains("-AK") Then
                        ret = 4
                    End If
                Case "300"

                Case "350"

                Case "360"

                Case "400"
                    ret = 1
                Case "450"
                    ret = 2
                Case "460"

                Case "500"

                Case "550"

                Case "560"

                Case "700"
                    'Since VDI100, Einsatzfall : Part01
                    Dim partNo01 As String = ordercode.Part(eOrderCodePart.Part01).Replace("x", " x ")

                    Dim vdiEntry As VDI700 = Nothing
                    ' Same lookup rule as the ADD helper: exact match on ModelType, the earliest
                    ' entry wins, and -1 remains when none matches.
                    If V110.V700.Any(Function(item As VDI700) item.ModelType.Equals(partNo01)) Then
                        vdiEntry = V110.V700.First(Function(item As VDI700) item.ModelType.Equals(partNo01))
                    End If
                    If Not vdiEntry.IsNothing Then
                        ret = vdiEntry.Index
                    End If

                Case Else

            End Select

            Exit Do
        Loop
        Return ret
    End Function

    ''' <summary>
    ''' Builds the value set for an FD order code from VDIINDEX_FD and maps positions 3 to 10 of
    ''' V730(1).sArray to B, D, L, Q, R, H2, K and P.
    ''' </summary>
    Private Function Vars_FD(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim FARBE1, FARBE2 As Int32
        ' "160", "250", "260", "360" and "460" have no rule in VDIINDEX_FD, so these indices are
        ' -1.
        Dim A_160 As Integer = VDIINDEX_FD(ordercode, "160")
        Dim A_200 As Integer = VDIINDEX_FD(ordercode, "200")
        Dim A_250 As Integer = VDIINDEX_FD(ordercode, "250")
        Dim A_260 As Integer = VDIINDEX_FD(ordercode, "260")
        Dim A_300 As Integer = VDIINDEX_FD(ordercode, "300")
        Dim A_350 As Integer = VDIINDEX_FD(ordercode, "350")
        Dim A_360 As Integer = VDIINDEX_FD(ordercode, "360")
        Dim A_400 As Integer = VDIINDEX_FD(ordercode, "400")
        Dim A_450 As Integer = VDIINDEX_FD(ordercode, "450")
        Dim A_460 As Integer = VDIINDEX_FD(ordercode, "460")
        ' A_500, A_550 and A_560 are not computed for FD and reach both copy helpers as 0, not as
        ' -1.
        Dim A_500, A_550, A_560 As Integer
        Dim A_700 As Integer = VDIINDEX_FD(ordercode, "700")

        Dim B As Integer = V110(A_700).V730(1).sArray(3)
        Dim D As Integer = V110(A_700).V730(1).sArray(4)
        Dim L As Integer = V110(A_700).V730(1).sArray(5)
        Dim Q As Integer = V110(A_700).V730(1).sArray(6)
        Dim R As Integer = V110(A_700).V730(1).sArray(7)
        Dim H2 As Integer = V110(A_700).V730(1).sArray(8)
        Dim K As Integer = V110(A_700).V730(1).sArray(9)
        Dim P As Integer = V110(A_700).V730(1).sArray(10)

        ' FARBE1 carries the "400" index (0, 1 or -1) and FARBE2 the "450" index (0, 2 or -1), so
        ' both depend on part "05" or Part04 and Part05 of the order code.
        FARBE1 = A_400
        FARBE2 = A_450
        Dim VDIIND As String = CopyIndexToString(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                                                 A_550, A_560, A_700)

        Dim ret As Dictionary(Of String, String) = CopyIndexToDic(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                            A_550, A_560, A_700)
        With ret
            .Add("B", B.ToString)
            .Add("D", D.ToString)
            .Add("L", L.ToString)
            .Add("Q", Q.ToString)
            .Add("R", R.ToString)
            .Add("H2", H2.ToString)
            .Add("K", K.ToString)
            .Add("P", P.ToString)
            .Add("FARBE1", FARBE1.ToString)
            .Add("FARBE2", FARBE2.ToString)
            .Add("VDIIND", VDIIND)
        End With

        Return ret
    End Function

    ''' <summary>
    ''' Maps one record type to an index for an FD order code. New-style codes are read through
    ''' option presentations of parts "01" and "05", old-style codes through Query and the plain
    ''' Part04 and Part05 strings, and unmatched values leave -1.
    ''' </summary>
    Private Function VDIINDEX_FD(ordercode As IOrdercodeBase, Satzart As String) As Int32


        Dim ret As Int32 = -1
        Dim eOrderCode As IOC.IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            eOrderCode = CType(ordercode, OrdercodeAdapter).NewOrdercode
        End If

        Do
            Select Case Satzart
                Case "160"

                Case "200"
                    If ordercode.IsNewOrderCode Then
                        ' Only "R" and "Q" are mapped; any other presentation of option "01"
                        ' leaves ret at -1.
                        Select Case eOrderCode.GetPart("01").GetOption("01").CurrentPresentation
                            Case "R"
                                ret = 1
                            Case "Q"
                                ret = 2
                        End Select
                    Else
                        ' Both Query calls run, so if both report a match, the later one wins and
                        ' the result is 2.
                        If ordercode.Query("R") Then
                            ret = 1
                        End If
                        If ordercode.Query("Q") Then
                            ret = 2
                        End If
                    End If

                Case "250"

                Case "260"

                Case "300"
                    If ordercode.IsNewOrderCode Then
                        Select Case eOrderCode.GetPart("01").GetOption("03").CurrentPresentation
                            Case "V"
                                ret = 1
                            Case "H"
                                ret = 2
                            Case "X"
                                ret = 3

                        End Select
                    Else

                        ' The same last-match rule as for "200" applies: with "V" and "X" both
                        ' found, the result is 3.
                        If ordercode.Query("V") Then
                            ret = 1
                        End If
                        If ordercode.Query("H") Then
                            ret = 2
                        End If
                        If ordercode.Query("X") Then
                            ret = 3
                        End If
                    End If
                Case "350"
                    If ordercode.IsNewOrderCode Then
                        Select Case eOrderCode.GetPart("01").GetOption("04").CurrentPresentation
                            Case "M", "MN"
                                ret = 2
                            Case Else
                                ret = 1
                        End Select
                    Else
                        ' The two tests cover both outcomes of Query("M"), so old-style codes end
                        ' at 1 or 2, like the new-style Case Else branch.
                        If Not ordercode.Query("M") Then
                            ret = 1
                        End If
                        If ordercode.Query("M") Then
                            ret = 2
                        End If
                    End If
                Case "360"

                Case "400"
                    ' New-style codes read option "01" of part "05", while old-style codes compare
                    ' the whole Part04 string. In both, "P1" gives 0, "0" gives 1, and anything
                    ' else leaves -1.
                    If ordercode.IsNewOrderCode Then
                        Select Case eOrderCode.GetPart("05").GetOption("01").CurrentPresentation
                            Case "P1"
                                ret = 0
                            Case "0"
                                ret = 1
                        End Select
                    Else
                        Select Case ordercode.Part(eOrderCodePart.Part04)
                            Case "0"
                                ret = 1
                            Case "P1"
                                ret = 0
                        End Select
                    End If
                Case "450"
                    ' Recomputes the "400" index with a recursive call, so "450" can be asked for
                    ' on its own. The "450" index is only set when "400" is 1; otherwise it stays
                    ' -1.
                    Dim A_400 As Int32 = VDIINDEX_FD(ordercode, "400")
                    If A_400 = 1 Then
                        If ordercode.IsNewOrderCode Then
                            Select Case eOrderCode.GetPart("05").GetOption("02").CurrentPresentation
                                Case "RAL 9010"
                                    ret = 2
                                Case Else
                                    ret = 0
                            End Select
                        Else
                            ' Old-style codes get 2 only when Part05 is exactly "RAL 9010"; unlike
                            ' the new-style Case Else, any other value leaves -1 rather than 0.
                            If ordercode.Part(eOrderCodePart.Part05) = "RAL 9010" Then
                                ret = 2
                            End If
                        End If
                    End If
                Case "460"

                Case "700"
                    'Since VDI100, Einsatzfall : Part01
                    Dim LookupModel As String
                    Dim LookupSeries As String

                    ' String.Format with "{0}" yields the Part01 text itself.
                    LookupSeries = String.Format("{0}", ordercode.Part(eOrderCodePart.Part01))
                    ' Splitting on "-" and taking index 3 gives the fourth segment of Part00, so
                    ' Part00 must have at least four hyphen-separated segments, or the array index
                    ' throws IndexOutOfRangeException before the lookup runs.
                    LookupModel = ordercode.Part(eOrderCodePart.Part00).Split("-"c)(3)

                    Dim vdiEntry As VDI700 = Nothing
                    ' LookupSeries is matched exactly against ModelType; the earliest matching
                    ' V700 entry supplies the index, and no match leaves -1.
                    If V110.V700.Any(Function(item As VDI700) item.ModelType.Equals(LookupSeries)) Then
                        vdiEntry = V110.V700.First(Function(item As VDI700) item.ModelType.Equals(LookupSeries))
                    End If
                    If Not vdiEntry.IsNothing Then
                        ret = vdiEntry.Index
                    End If

                Case Else
            End Select

            Exit Do
        Loop
        Return ret
    End Function

    ''' <summary>
    ''' Builds the value set for an FDE order code from VDIINDEX_FDE and maps positions 3 to 6 of
    ''' V730(1).sArray to D, H, K and Q.
    ''' </summary>
    Private Function Vars_FDE(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim FARBE1, FARBE2 As Integer
        Dim A_160 As Integer = VDIINDEX_FDE(ordercode, "160")
        Dim A_200 As Integer = VDIINDEX_FDE(ordercode, "200")
        Dim A_250 As Integer = VDIINDEX_FDE(ordercode, "250")
        Dim A_260 As Integer = VDIINDEX_FDE(ordercode, "260")
        Dim A_300 As Integer = VDIINDEX_FDE(ordercode, "300")
        Dim A_350 As Integer = VDIINDEX_FDE(ordercode, "350")
        Dim A_360 As Integer = VDIINDEX_FDE(ordercode, "360")
        Dim A_400 As Integer = VDIINDEX_FDE(ordercode, "400")
        Dim A_450 As Integer = VDIINDEX_FDE(ordercode, "450")
        Dim A_460 As Integer = VDIINDEX_FDE(ordercode, "460")
        ' As in Vars_FD, these three indices are never assigned and are passed on as 0.
        Dim A_500, A_550, A_560 As Integer
        Dim A_700 As Integer = VDIINDEX_FDE(ordercode, "700")

        Dim D As Integer = V110(A_700).V730(1).sArray(3)
        Dim H As Integer = V110(A_700).V730(1).sArray(4)
        Dim K As Integer = V110(A_700).V730(1).sArray(5)
        Dim Q As Integer = V110(A_700).V730(1).sArray(6)

        ' FARBE1 and FARBE2 follow whatever VDIINDEX_FDE returns for "400" and "450".
        FARBE1 = A_400
        FARBE2 = A_450
        Dim VDIIND As String = CopyIndexToString(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                                                 A_550, A_560, A_700)
        ' The four value keys plus FARBE1, FARBE2 and VDIIND are added with Dictionary.Add, so
        ' they must not already be among the keys CopyIndexToDic produces.
        Dim ret As Dictionary(Of String, String) = CopyIndexToDic(A_160, A_200, A_250, A_260, A_300, A_350, A_360, A_400, A_450, A_460, A_500,
                            A_550, A_560, A_700)
        With ret
            .Add("D", D.ToString)
            .Add("H", H.ToString)
            .Add("K", K.ToString)
            .Add("Q", Q.ToString)
            .Add("FARBE1", FARBE1.ToString)
            .Add("FARBE2", FARBE2.ToString)
            .Add("VDIIND", VDIIND)
        End With
        Return ret
    End Function

End Class
