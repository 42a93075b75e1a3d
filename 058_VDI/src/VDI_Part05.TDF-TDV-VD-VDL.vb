' Builds variable sets for several VDI product variants from an order code. Each VDIINDEX_
' function maps one record type (Satzart such as "200" or "700") to an integer index. For a
' new-format order code it reads an option presentation of part "01". For an older code it runs a
' series of Query checks in which the last match wins, and -1 means no index was found. Each Vars_
' function calls its index function once per record type, uses the "700" index to pick a V110 row
' whose V730(1) array fills lettered size variables, and adds FARBE1, FARBE2 and the joined index
' string "VDIIND".
Imports CYSADEX.Business.Product
Imports Tools
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.CrossPlatform
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Partial Public Class VDI_Part05
    Inherits VDI


    ''' <summary>
    ''' Returns the TDF index for one record type. The result starts at -1. Record types with an
    ''' empty branch (160, 250, 260, 360, 460), and options that match no case, return -1. "400" and
    ''' "450" return 1 and 2 whatever the order code holds.
    ''' </summary>
    Private Function VDIINDEX_TDF(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim sArray() As String
        sArray = ordercode.Part(0).Split("-")

        Dim VDIIndex As Integer = -1

        Dim NewOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        ' New-format codes are read through the adapter's NewOrdercode, and the cast assumes every
        ' code reporting IsNewOrderCode is an OrdercodeAdapter. NewOrderCode stays Nothing for
        ' older codes, so each new-format branch below must sit under the same IsNewOrderCode
        ' test.
        If ordercode.IsNewOrderCode Then
            NewOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If


        Dim bHasChanged As Boolean
        Do
            bHasChanged = False
            Select Case Satzart

                Case "160"


                Case "200"

                    'TRANSIT     IF PressStyle MATCH("R*")
                    'TRANSIT     IF PressStyle MATCH("Q*")

                    If ordercode.IsNewOrderCode Then
                        ' Option "01" of part "01" decides: presentation "R" gives 1, "Q" gives 2,
                        ' and any other presentation leaves -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation

                            Case "R"

                                VDIIndex = 1

                            Case "Q"

                                VDIIndex = 2

                        End Select

                    Else
                        ' Both tests always run in this order, so a Style part that matches both
                        ' "R" and "Q" ends with the later value, 2.
                        If ordercode.Query("R", eOrderCodePart.Style) Then VDIIndex = 1
                        If ordercode.Query("Q", eOrderCodePart.Style) Then VDIIndex = 2
                    End If


                Case "250"


                Case "260"


                Case "300"

                    'IF PressStyle MATCHOR("V*","H*","X*")

                    If ordercode.IsNewOrderCode Then
                        ' Option "03" of part "01" maps "V" to 1, "H" to 2 and "X" to 3; other
                        ' presentations keep -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("03").CurrentPresentation

                            Case "V"

                                VDIIndex = 1

                            Case "H"

                                VDIIndex = 2

                            Case "X"

                                VDIIndex = 3
                        End Select

                    Else
                        ' Later tests overwrite earlier ones, so a style matching both "V" and "X"
                        ' yields 3.
                        If ordercode.Query("V", eOrderCodePart.Style) Then VDIIndex = 1
                        If ordercode.Query("H", eOrderCodePart.Style) Then VDIIndex = 2
                        If ordercode.Query("X", eOrderCodePart.Style) Then VDIIndex = 3
                    End If

                Case "350"

                    If ordercode.IsNewOrderCode Then
                        ' "M" and "MN" both map to 2, and every other presentation maps to 1, so
                        ' on the new path this record type never returns -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("04").CurrentPresentation

                            Case "M"

                                VDIIndex = 2

                            Case "MN"

                                VDIIndex = 2

                            Case Else

                                VDIIndex = 1

                        End Select

                    Else
                        ' The two tests are complementary: 1 when the Nutzen part does not match
                        ' "M", 2 when it does.
                        If Not ordercode.Query("M", eOrderCodePart.Nutzen) Then VDIIndex = 1
                        If ordercode.Query("M", eOrderCodePart.Nutzen) Then VDIIndex = 2
                    End If

                Case "360"


                Case "400"
                    VDIIndex = 1

                Case "450"
                    VDIIndex = 2

                Case "460"


                Case "700"

                    ' The Value part, formatted as text, becomes the search value. Any with Does
                    ' first checks that some V700 entry qualifies, then First with Match picks the
                    ' entry whose Index is returned. With no qualifying entry the result stays -1.
                    With New VDIJ1()
                        .SearchValue = String.Format("{0}", ordercode.Part(eOrderCodePart.Value))
                        Dim x As VDI100.VDI700 = Nothing
                        If V110.V700.Any(AddressOf .Does) Then x = V110.V700.First(AddressOf .Match)
                        If Not IsNothing(x) Then
                            VDIIndex = x.Index
                        End If
                    End With

            End Select

        Loop While bHasChanged

        Return VDIIndex

    End Function 'VDIINDEX

    ''' <summary>
    ''' Returns the TDV index for one record type. Record types 200, 300, 350, 400 and 450 are
    ''' mapped exactly as in VDIINDEX_TDF. The "700" lookup uses VDIJ2, and record types with no
    ''' branch, including "460", return -1.
    ''' </summary>
    Private Function VDIINDEX_TDV(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim sArray() As String
        sArray = ordercode.Part(0).Split("-")

        Dim VDIIndex As Integer = -1


        Dim NewOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        If ordercode.IsNewOrderCode Then
            NewOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If


        Dim bHasChanged As Boolean
        Do
            bHasChanged = False
            Select Case Satzart

                Case "160"


                Case "200"

                    'TRANSIT     IF PressStyle MATCH("R*")
                    'TRANSIT     IF PressStyle MATCH("Q*")

                    If ordercode.IsNewOrderCode Then
                        ' Same option "01" rule as TDF: "R" gives 1, "Q" gives 2, otherwise -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation

                            Case "R"

                                VDIIndex = 1

                            Case "Q"

                                VDIIndex = 2

                        End Select

                    Else
                        If ordercode.Query("R", eOrderCodePart.Style) Then VDIIndex = 1
                        If ordercode.Query("Q", eOrderCodePart.Style) Then VDIIndex = 2
                    End If


                Case "250"


                Case "260"


                Case "300"

                    'IF PressStyle MATCHOR("V*","H*","X*")

                    If ordercode.IsNewOrderCode Then
                        Select Case NewOrderCode.GetPart("01").GetOption("03").CurrentPresentation

                            Case "V"

                                VDIIndex = 1

                            Case "H"

                                VDIIndex = 2

                            Case "X"

                                VDIIndex = 3

                        End Select

                    Else
                        ' Last match wins, so "V" then "H" matching gives 2.
                        If ordercode.Query("V", eOrderCodePart.Style) Then VDIIndex = 1
                        If ordercode.Query("H", eOrderCodePart.Style) Then VDIIndex = 2
                        If ordercode.Query("X", eOrderCodePart.Style) Then VDIIndex = 3
                    End If

                Case "350"

                    If ordercode.IsNewOrderCode Then
                        ' "M" and "MN" give 2; every other presentation gives 1.
                        Select Case NewOrderCode.GetPart("01").GetOption("04").CurrentPresentation

                            Case "M"

                                VDIIndex = 2

                            Case "MN"

                                VDIIndex = 2

                            Case Else

                                VDIIndex = 1

                        End Select

                    Else

                        ' Complementary tests: 1 without an "M" in the Nutzen part, 2 with one.
                        If Not ordercode.Query("M", eOrderCodePart.Nutzen) Then VDIIndex = 1
                        If ordercode.Query("M", eOrderCodePart.Nutzen) Then VDIIndex = 2
                    End If

                Case "360"


                Case "400"
                    VDIIndex = 1

                Case "450"
                    VDIIndex = 2


                Case "700"

                    ' VDIJ2 supplies the Does and Match predicates for the TDV search over
                    ' V110.V700; no qualifying entry leaves -1.
                    With New VDIJ2()
                        .SearchValue = String.Format("{0}", ordercode.Part(eOrderCodePart.Value))
                        Dim x As VDI100.VDI700 = Nothing
                        If V110.V700.Any(AddressOf .Does) Then x = V110.V700.First(AddressOf .Match)
                        If Not IsNothing(x) Then
                            VDIIndex = x.Index
                        End If
                    End With

            End Select

        Loop While bHasChanged

        Return VDIIndex

    End Function 'VDIINDEX
    ''' <summary>
    ''' Collects the TDV variables. A460, A500, A600 and A650 are never assigned, so they pass 0
    ''' into CopyIndexToString and CopyIndexToDic, while indices that were looked up but not found
    ''' pass -1. FARBE1 and FARBE2 are 1 and 2 for every order code, because VDIINDEX_TDV returns
    ''' those constants for "400" and "450".
    ''' </summary>
    Private Function Vars_TDV(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim A160 As Integer = VDIINDEX_TDV(ordercode, "160")
        Dim A200 As Integer = VDIINDEX_TDV(ordercode, "200")
        Dim A250 As Integer = VDIINDEX_TDV(ordercode, "250")
        Dim A260 As Integer = VDIINDEX_TDV(ordercode, "260")
        Dim A300 As Integer = VDIINDEX_TDV(ordercode, "300")
        Dim A350 As Integer = VDIINDEX_TDV(ordercode, "350")
        Dim A360 As Integer = VDIINDEX_TDV(ordercode, "360")


        Dim A400 As Integer = VDIINDEX_TDV(ordercode, "400")
        Dim A450 As Integer = VDIINDEX_TDV(ordercode, "450")
        Dim A460 As Integer
        Dim A500 As Integer
        Dim A600 As Integer
        Dim A650 As Integer
        ' A700 alone selects the V110 row that supplies every size field below; no other index
        ' affects which row is read.
        Dim A700 As Integer = VDIINDEX_TDV(ordercode, "700")

        ' Elements 3 through 10 of that row's V730(1).sArray are assigned as Integers; elements 0
        ' to 2 are not read here.
        Dim A740 As Integer = V110(A700).V730(1).sArray(3)
        Dim A750 As Integer = V110(A700).V730(1).sArray(4)
        Dim A760 As Integer = V110(A700).V730(1).sArray(5)
        Dim A770 As Integer = V110(A700).V730(1).sArray(6)
        Dim A780 As Integer = V110(A700).V730(1).sArray(7)
        Dim A790 As Integer = V110(A700).V730(1).sArray(8)
        Dim A800 As Integer = V110(A700).V730(1).sArray(9)
        Dim A810 As Integer = V110(A700).V730(1).sArray(10)

        Dim FARBE1 As Integer = A400
        Dim FARBE2 As Integer = A450


        Dim Indizes As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A600, A650, A700)
        ' Dictionary.Add throws ArgumentException on an existing key, so the letter keys,
        ' "FARBE1", "FARBE2" and "VDIIND" must not also be keys produced by CopyIndexToDic.
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A600, A650, A700)

        Variables.Add("B", A740.ToString)
        Variables.Add("D", A750.ToString)
        Variables.Add("L", A760.ToString)

        ' Keys do not follow array order. sArray(6) and sArray(7) go to "Q" and "R", while
        ' sArray(8), (9) and (10) go to "H2", "K" and "P".
        Variables.Add("H2", A790.ToString)
        Variables.Add("K", A800.ToString)
        Variables.Add("P", A810.ToString)
        Variables.Add("Q", A770.ToString)
        Variables.Add("R", A780.ToString)

        Variables.Add("FARBE1", FARBE1.ToString)
        Variables.Add("FARBE2", FARBE2.ToString)

        ' The fourteen indices reach "VDIIND" as one string, built from the same arguments and
        ' order as the dictionary entries.
        Variables.Add("VDIIND", Indizes)
        Return Variables

    End Function

    ''' <summary>
    ''' Returns the VD index for one record type. Unlike TDF and TDV it maps record types 160, 200,
    ''' 260 and 300 differently, has an empty branch for "350", and uses VDIJ3 for "700".
    ''' </summary>
    Private Function VDIINDEX_VD(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim sArray() As String
        sArray = ordercode.Part(0).Split("-")

        Dim VDIIndex As Integer = -1


        Dim NewOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        If ordercode.IsNewOrderCode Then
            NewOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If


        Dim bHasChanged As Boolean
        Do
            bHasChanged = False
            Select Case Satzart

                Case "160"

                    If ordercode.IsNewOrderCode Then
                        ' Option "03" of part "01" maps "K" to 2 and "S" to 8; other presentations
                        ' keep -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("03").CurrentPresentation

                            Case "K"

                                VDIIndex = 2

                            Case "S"

                                VDIIndex = 8

                        End Select

                    Else
                        ' "K" is tested on the Style part but "S" on the Size part. When both
                        ' match, the later test leaves 8.
                        If ordercode.Query("K", eOrderCodePart.Style) Then VDIIndex = 2
                        If ordercode.Query("S", eOrderCodePart.Size) Then VDIIndex = 8
                    End If

                Case "200"

                    If ordercode.IsNewOrderCode Then
                        ' On the new path any presentation other than "V" or "H" gives 1. Older
                        ' codes reach 1 only when the Main part matches "0", and a Style match on
                        ' "V" or "H" then overrides it to 2. Example: Main "0" with Style "H" goes
                        ' 1, then 2; neither match leaves -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation

                            Case "V"

                                VDIIndex = 2

                            Case "H"

                                VDIIndex = 2

                            Case Else

                                VDIIndex = 1

                        End Select
                    Else
                        If ordercode.Query("0", eOrderCodePart.Main) Then VDIIndex = 1
                        If ordercode.Query("V", eOrderCodePart.Style) Then VDIIndex = 2
                        If ordercode.Query("H", eOrderCodePart.Style) Then VDIIndex = 2
                    End If


                Case "250"


                Case "260"

                    ' The preset 1 is the fallback, so a code without an E option gets 1 here
                    ' rather than -1.
                    VDIIndex = 1

                    If ordercode.IsNewOrderCode Then
                        ' Option "02" of part "01" maps "E1", "E2" and "E3" to 2, 3 and 4.
                        Select Case NewOrderCode.GetPart("01").GetOption("02").CurrentPresentation

                            Case "E1"

                                VDIIndex = 2

                            Case "E2"

                                VDIIndex = 3

                            Case "E3"

                                VDIIndex = 4

                        End Select

                    Else
                        ' Last match wins: a style matching both "E1" and "E3" yields 4.
                        If ordercode.Query("E1", eOrderCodePart.Style) Then VDIIndex = 2
                        If ordercode.Query("E2", eOrderCodePart.Style) Then VDIIndex = 3
                        If ordercode.Query("E3", eOrderCodePart.Style) Then VDIIndex = 4
                    End If

                Case "300"

                    If ordercode.IsNewOrderCode Then
                        ' "300" reads option "01", the same option "200" reads. Presentation "V"
                        ' therefore gives 2 for "200" and 1 for "300"; "H" gives 2 for both.
                        Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation

                            Case "V"

                                VDIIndex = 1

                            Case "H"

                                VDIIndex = 2

                        End Select

                    Else
                        ' Later test wins, so a style matching "V" and "H" gives 2.
                        If ordercode.Query("V", eOrderCodePart.Style) Then VDIIndex = 1
                        If ordercode.Query("H", eOrderCodePart.Style) Then VDIIndex = 2
                    End If

                Case "350"


                Case "360"


                Case "400"
                    VDIIndex = 1

                Case "450"
                    VDIIndex = 2

                Case "460"

                Case "700"

                    ' VDIJ3 supplies the predicates for the VD search; the first V700 entry
                    ' satisfying Match provides the index.
                    With New VDIJ3
                        .SearchValue = String.Format("{0}", ordercode.Part(eOrderCodePart.Value))
                        Dim x As VDI100.VDI700 = Nothing
                        If V110.V700.Any(AddressOf .Does) Then x = V110.V700.First(AddressOf .Match)
                        If Not IsNothing(x) Then
                            VDIIndex = x.Index
                        End If
                    End With

            End Select

        Loop While bHasChanged

        Return VDIIndex

    End Function 'VDIINDEX
    ''' <summary>
    ''' Collects the VD variables. Unlike Vars_TDV, A460 is looked up, and because the "460" branch
    ''' of VDIINDEX_VD assigns nothing, it is -1. A500, A600 and A650 stay 0. FARBE1 and FARBE2 are
    ''' again the constants 1 and 2.
    ''' </summary>
    Private Function Vars_VD(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim A160 As Integer = VDIINDEX_VD(ordercode, "160")
        Dim A200 As Integer = VDIINDEX_VD(ordercode, "200")
        Dim A250 As Integer = VDIINDEX_VD(ordercode, "250")
        Dim A260 As Integer = VDIINDEX_VD(ordercode, "260")
        Dim A300 As Integer = VDIINDEX_VD(ordercode, "300")
        Dim A350 As Integer = VDIINDEX_VD(ordercode, "350")
        Dim A360 As Integer = VDIINDEX_VD(ordercode, "360")

        Dim A400 As Integer = VDIINDEX_VD(ordercode, "400")
        Dim A450 As Integer = VDIINDEX_VD(ordercode, "450")
        Dim A460 As Integer = VDIINDEX_VD(ordercode, "460")
        Dim A500 As Integer
        Dim A600 As Integer
        Dim A650 As Integer
        Dim A700 As Integer = VDIINDEX_VD(ordercode, "700")

        ' The VD row holds ten size fields, sArray(3) through sArray(12), two more than TDV reads.
        Dim A740 As Integer = V110(A700).V730(1).sArray(3)
        Dim A750 As Integer = V110(A700).V730(1).sArray(4)
        Dim A760 As Integer = V110(A700).V730(1).sArray(5)
        Dim A770 As Integer = V110(A700).V730(1).sArray(6)
        Dim A780 As Integer = V110(A700).V730(1).sArray(7)
        Dim A790 As Integer = V110(A700).V730(1).sArray(8)
        Dim A800 As Integer = V110(A700).V730(1).sArray(9)
        Dim A810 As Integer = V110(A700).V730(1).sArray(10)
        Dim A820 As Integer = V110(A700).V730(1).sArray(11)
        Dim A830 As Integer = V110(A700).V730(1).sArray(12)

        Dim FARBE1 As Integer = A400
        Dim FARBE2 As Integer = A450

        Dim Indizes As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A600, A650, A700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A600, A650, A700)

        ' Here keys follow array order: sArray(3) to "B", (4) to "D", (5) and (6) to "G1" and
        ' "G2", (7) and (8) to "H1" and "H2", (9) and (10) to "Q1" and "Q2", (11) to "J" and (12)
        ' to "P".
        Variables.Add("B", A740.ToString)
        Variables.Add("D", A750.ToString)
        Variables.Add("G1", A760.ToString)
        Variables.Add("G2", A770.ToString)
        Variables.Add("H1", A780.ToString)
        Variables.Add("H2", A790.ToString)
        Variables.Add("Q1", A800.ToString)
        Variables.Add("Q2", A810.ToString)
        Variables.Add("J", A820.ToString)
        Variables.Add("P", A830.ToString)

        Variables.Add("FARBE1", FARBE1.ToString)
        Variables.Add("FARBE2", FARBE2.ToString)

        Variables.Add("VDIIND", Indizes)
        Return Variables

    End Function

    ''' <summary>
    ''' Collects the VDL variables, taking all ten looked-up indices from VDIINDEX_VDL. A500, A600
    ''' and A650 stay 0. The "700" index selects the V110 row whose seventeen fields, sArray(3)
    ''' through sArray(19), become size variables.
    ''' </summary>
    Private Function Vars_VDL(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim A160 As Integer = VDIINDEX_VDL(ordercode, "160")
        Dim A200 As Integer = VDIINDEX_VDL(ordercode, "200")
        Dim A250 As Integer = VDIINDEX_VDL(ordercode, "250")
        Dim A260 As Integer = VDIINDEX_VDL(ordercode, "260")
        Dim A300 As Integer = VDIINDEX_VDL(ordercode, "300")
        Dim A350 As Integer = VDIINDEX_VDL(ordercode, "350")
        Dim A360 As Integer = VDIINDEX_VDL(ordercode, "360")
        Dim A400 As Integer = VDIINDEX_VDL(ordercode, "400")
        Dim A450 As Integer = VDIINDEX_VDL(ordercode, "450")
        Dim A460 As Integer = VDIINDEX_VDL(ordercode, "460")
        Dim A500 As Integer
        Dim A600 As Integer
        Dim A650 As Integer
        Dim A700 As Integer = VDIINDEX_VDL(ordercode, "700")

        ' Every field comes from V730(1) of the same row, so a change to A700 moves all seventeen
        ' values together.
        Dim A740 As Integer = V110(A700).V730(1).sArray(3)
        Dim A750 As Integer = V110(A700).V730(1).sArray(4)
        Dim A760 As Integer = V110(A700).V730(1).sArray(5)
        Dim A770 As Integer = V110(A700).V730(1).sArray(6)
        Dim A780 As Integer = V110(A700).V730(1).sArray(7)
        Dim A790 As Integer = V110(A700).V730(1).sArray(8)
        Dim A800 As Integer = V110(A700).V730(1).sArray(9)
        Dim A810 As Integer = V110(A700).V730(1).sArray(10)
        Dim A820 As Integer = V110(A700).V730(1).sArray(11)
        Dim A830 As Integer = V110(A700).V730(1).sArray(12)
        Dim A840 As Integer = V110(A700).V730(1).sArray(13)
        Dim A850 As Integer = V110(A700).V730(1).sArray(14)
        Dim A860 As Integer = V110(A700).V730(1).sArray(15)
        Dim A870 As Integer = V110(A700).V730(1).sArray(16)
        Dim A880 As Integer = V110(A700).V730(1).sArray(17)
        Dim A890 As Integer = V110(A700).V730(1).sArray(18)
        Dim A900 As Integer = V110(A700).V730(1).sArray(19)

        ' FARBE1 and FARBE2 repeat the "400" and "450" indices, which also appear inside "VDIIND".
        Dim FARBE1 As Integer = A400
        Dim FARBE2 As Integer = A450

        Dim Indizes As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A600, A650, A700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A600, A650, A700)


        ' Array positions map as follows: 3 to "A", 4 through 9 to "D1" through "D6", 10 through
        ' 17 to "H1" through "H8", 18 to "C" and 19 to "K".
        Variables.Add("A", A740.ToString)
        Variables.Add("D1", A750.ToString)
        Variables.Add("D2", A760.ToString)
        Variables.Add("D3", A770.ToString)
        Variables.Add("D4", A780.ToString)
        Variables.Add("D5", A790.ToString)
        Variables.Add("D6", A800.ToString)
        Variables.Add("H1", A810.ToString)
        Variables.Add("H2", A820.ToString)
        Variables.Add("H3", A830.ToString)
        Variables.Add("H4", A840.ToString)
        Variables.Add("H5", A850.ToString)
        Variables.Add("H6", A860.ToString)
        Variables.Add("H7", A870.ToString)
        Variables.Add("H8", A880.ToString)
        Variables.Add("C", A890.ToString)
        Variables.Add("K", A900.ToString)

        Variables.Add("FARBE1", FARBE1.ToString)
        Variables.Add("FARBE2", FARBE2.ToString)

        ' As in the other variants, "VDIIND" is added last and the dictionary is returned to the
        ' caller.
        Variables.Add("VDIIND", Indizes)
        Return Variables

    End Function


End Class
