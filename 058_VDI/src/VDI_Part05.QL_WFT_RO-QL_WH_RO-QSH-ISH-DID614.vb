' Builds named parameter sets for several product variants by mapping an order code to record-type
' indexes and dimension values. Each Vars_ function calls its matching VDIINDEX_ function once per
' record type, from "160" to "700". It then combines those indexes with numbers parsed from the
' order code's part presentations into a string-to-string dictionary, whose "VDIIND" entry holds
' the joined index string. Vars_QL_WH_RO builds its dictionary and index string inline, while the
' QSH, ISH and DID614 variants start from the helpers CopyIndexToString and CopyIndexToDic and
' then add their own keys. Lookups read the V110 tables through TempFilter predicate objects, and
' each "250" lookup first resolves "200" by a recursive call.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data
Imports CYSADEX.Business.Product
Partial Public Class VDI_Part05
    Inherits VDI

#Region "VDI611"


    ''' <summary>
    ''' Returns the index for one record type (Satzart) of this variant, or -1 when the case sets
    ''' nothing or no table row matches.
    ''' </summary>
    Private Function VDIINDEX_QL_WFT_RO(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal Satzart As String) As Integer

        Dim VDIINDEX As Integer = -1

        Dim Part00data() As String = ordercode.GetPart(0).CurrentPresentation.Split("-")

        ' Part 1's presentation must contain "-" because both sides are split on "x". For example
        ' "600x300x40-2x200" gives left ["600","300","40"] and right ["2","200"]. Without a "-",
        ' the next line throws IndexOutOfRangeException for every Satzart, even ones that never
        ' read the parts.
        Dim Part01dataLeft() As String = ordercode.GetPart(1).CurrentPresentation.Split("-")(0).Split("x")
        Dim Part01dataRight() As String = ordercode.GetPart(1).CurrentPresentation.Split("-")(1).Split("x")

        Dim uebergeleich As Boolean


        ' uebergeleich is set True at the start of the pass and nothing sets it False, so the body
        ' runs exactly once.
        Do
            uebergeleich = True

            Select Case Satzart

                ' Cases that hold only a comment set nothing and fall through to return -1.
                Case "160"
            'NW-Abgänge
                Case "200"
            'Hauptformstufe
                Case "250"
            'Kopfform 1
                Case "260"
            'Kopfform 2
                Case "300"
                    'Anzahl Nippelkinder
                    If Part01dataRight(0) = "1" Then VDIINDEX = 1
                    ' Together with the line above, only "1" or "2" in the first right-hand token
                    ' maps to an index. With the example above this gives 2, and any other value
                    ' leaves -1.
                    If Part01dataRight(0) = "2" Then VDIINDEX = 2

                Case "350"
            'Parallelstufe
                Case "360"
            'Formstufe 1
                Case "400"
            'Reduzierung NDA
            VDIINDEX =  1
                ' Record types 400, 450 and 700 return fixed indexes that do not depend on the
                ' order code.
                Case "450"
            'Reduzierung NDB
            VDIINDEX =  2
                Case "460"
            'Formstufe 2
                Case "500"
                Case "550"
            'Vorformstufe 1
                Case "560"
            'Vorformstufe 2
                Case "700"
            VDIINDEX = 1

                Case "710.11"
                    ' Any is checked with Bedingung, but the row is picked with Bedingung_select.
                    ' First throws when nothing matches, so any V110(1) table that passes
                    ' Bedingung must also hold a row passing Bedingung_select. The filter value
                    ' here is the first left-hand token.
                    Dim V71011_BL As New VDI_Part05.TempFilter_V71011_BL() With {.V710_BL = Part01dataLeft(0)}
                    Dim V71011Selected As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(AddressOf V71011_BL.Bedingung) = True Then V71011Selected = V110(1).V71011.First(AddressOf V71011_BL.Bedingung_select)
                    If Not V71011Selected.IsNothing() Then
                        VDIINDEX = V71011Selected.Index
                    End If
                Case "710.12"
                    ' Same pattern, filtering V71012 on the second left-hand token (e.g. "300").
                    Dim V71012_BH As New VDI_Part05.TempFilter_V71012_BH() With {.V710_BH = Part01dataLeft(1)}
                    Dim V71012Selected As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(AddressOf V71012_BH.Bedingung) = True Then V71012Selected = V110(1).V71012.First(AddressOf V71012_BH.Bedingung_select)
                    If Not V71012Selected.IsNothing() Then
                        VDIINDEX = V71012Selected.Index
                    End If
                Case "710.13"
                    ' Same pattern, filtering V71013 on the third left-hand token (e.g. "40").
                    Dim V71013_BT As New VDI_Part05.TempFilter_V71013_BT() With {.V710_BT = Part01dataLeft(2)}
                    Dim V71013Selected As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(AddressOf V71013_BT.Bedingung) = True Then V71013Selected = V110(1).V71013.First(AddressOf V71013_BT.Bedingung_select)
                    If Not V71013Selected.IsNothing() Then
                        VDIINDEX = V71013Selected.Index
                    End If
                Case "710.14"
                    ' Same pattern, but the value comes from the second right-hand token (e.g.
                    ' "200"), not the left side.
                    Dim V71014_DN As New VDI_Part05.TempFilter_V71014_DN() With {.V710_DN = Part01dataRight(1)}
                    Dim V71014Selected As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(AddressOf V71014_DN.Bedingung) = True Then V71014Selected = V110(1).V71014.First(AddressOf V71014_DN.Bedingung_select)
                    If Not V71014Selected.IsNothing() Then
                        VDIINDEX = V71014Selected.Index
                    End If
                ' "710.15" and any Satzart not listed leave the result at -1.
                Case "710.15"
            End Select
        Loop While uebergeleich = False
        Return VDIINDEX
    End Function
    ''' <summary>
    ''' Collects the parameters for this variant. Eleven record-type indexes come from
    ''' VDIINDEX_QL_WH_RO, and the dimensions are parsed from parts 1, 2 and 3 of the order code.
    ''' Everything is returned as strings, keyed by short parameter names.
    ''' </summary>
    Private Function Vars_QL_WH_RO(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        '160
        Dim indexV160 As Integer = VDIINDEX_QL_WH_RO(ordercode, "160")
        Dim indexV200 As Integer = VDIINDEX_QL_WH_RO(ordercode, "200")
        Dim indexV250 As Integer = VDIINDEX_QL_WH_RO(ordercode, "250")
        Dim indexV260 As Integer = VDIINDEX_QL_WH_RO(ordercode, "260")
        Dim indexV300 As Integer = VDIINDEX_QL_WH_RO(ordercode, "300")
        Dim indexV350 As Integer = VDIINDEX_QL_WH_RO(ordercode, "350")
        Dim indexV360 As Integer = VDIINDEX_QL_WH_RO(ordercode, "360")
        Dim indexV400 As Integer = VDIINDEX_QL_WH_RO(ordercode, "400")
        Dim indexV450 As Integer = VDIINDEX_QL_WH_RO(ordercode, "450")
        Dim indexV460 As Integer = VDIINDEX_QL_WH_RO(ordercode, "460")
        Dim indexV700 As Integer = VDIINDEX_QL_WH_RO(ordercode, "700")

        ' CDbl parses with the current culture and throws InvalidCastException when an option's
        ' presentation is not numeric.
        Dim BL As Double = CDbl(ordercode.GetPart("02").GetOption("01").CurrentPresentation)
        Dim BH As Double = CDbl(ordercode.GetPart("02").GetOption("02").CurrentPresentation)
        ' Part 1 is split as in VDIINDEX_QL_WFT_RO: BT is the third "x" token left of "-", DN the
        ' second token right of it.
        Dim BT As Double = CDbl(ordercode.GetPart(1).CurrentPresentation.Split("-")(0).Split("x")(2))
        Dim DN As Double = CDbl(ordercode.GetPart(1).CurrentPresentation.Split("-")(1).Split("x")(1))
        ' H steps with D. For DN = 200, D = 198 and H = 60. For DN = 402, D = 400 and H stays 60
        ' because the test is strictly greater. For DN = 403, D = 401 and H = 70.
        Dim D As Double = DN - 2
        Dim H As Double = 50
        If D > 160 Then H = 60
        If D > 400 Then H = 70

        '400
        Dim FARBE1 As Integer = indexV400
        '450
        Dim FARBE2 As Integer = indexV450

        ' The leading "S" is trimmed before conversion, so "S120" gives 120 and "0" gives 0. Any
        ' other non-numeric text throws.
        Dim SX As Double = CDbl(ordercode.GetPart(3).CurrentPresentation.ToString.TrimStart("S"))

        ' Only the first seven indexes go into the string: three digits when positive, otherwise
        ' "???". Record types 200 to 360 set nothing in VDIINDEX_QL_WH_RO, so those six slots are
        ' always "???". A 160 index of 5 gives "005/???/???/???/???/???/???".
        Dim strIndex As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                               If(indexV160 > 0, indexV160.ToString("000"), "???"),
                                               If(indexV200 > 0, indexV200.ToString("000"), "???"),
                                               If(indexV250 > 0, indexV250.ToString("000"), "???"),
                                               If(indexV260 > 0, indexV260.ToString("000"), "???"),
                                               If(indexV300 > 0, indexV300.ToString("000"), "???"),
                                               If(indexV350 > 0, indexV350.ToString("000"), "???"),
                                               If(indexV360 > 0, indexV360.ToString("000"), "???")
                                               )


		' With the shown lookup, I40 and FARBE1 both come out as "11", and I45 and FARBE2 as "21".
		' I46 is "-1" because 460 sets nothing. Numbers are formatted with the current culture.
		Dim dic As New Dictionary(Of String, String) From{
                                {"BL", BL.ToString()},
                                {"BH", BH.ToString()},
                                {"BT", BT.ToString()},
                                {"DN", DN.ToString()},
                                {"D", D.ToString()},
                                {"H", H.ToString()},
                                {"SX", SX.ToString()},
                                {"I40", indexV400.ToString()},
                                {"I45", indexV450.ToString()},
                                {"I46", indexV460.ToString()},
                                {"I70", indexV700.ToString()},
                                {"FARBE1", FARBE1.ToString()},
                                {"FARBE2", FARBE2.ToString()},
                                {"VDIIND", strIndex}
                        }

		Return dic

    End Function
    ''' <summary>
    ''' Resolves one record type for this variant. Only 160 reads the order code; 400, 450 and 700
    ''' return the constants 11, 21 and 1, and every other type returns -1.
    ''' </summary>
    Private Function VDIINDEX_QL_WH_RO(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal Satzart As String) As Integer

        Dim VDIINDEX As Integer = -1

        Dim Part00data() As String = ordercode.GetPart(0).CurrentPresentation.Split("-")

        Dim uebergeleich As Boolean


        Do
            uebergeleich = True

            Select Case Satzart

                Case "160"
                    'AW-Außenwand
                Dim V160_EW As New VDI_Part05.TempFilter_V160_AW With {.V100_AX_AW = String.Empty}
                ' The base text is derived from part 3. "0" becomes "ohne Sockel", while, for
                ' example, "S120" becomes "Sockel mit 120 mm". This text is what the filter
                ' matches against the V160 rows.
                If ordercode.GetPart(3).CurrentPresentation = "0" Then
                    V160_EW.V100_AX_AW = "ohne Sockel"
                Else
                    V160_EW.V100_AX_AW = String.Format("Sockel mit {0} mm", ordercode.GetPart(3).CurrentPresentation.TrimStart("S"))
                End If

                Dim V160Selected As VDI100.VDI060 = Nothing
                ' Unlike the 710.xx lookups, this reads V110.V160 directly rather than V110(1).
                ' The same two-predicate rule applies: a row passing Bedingung must also pass
                ' Bedingung_select, or First throws.
                If V110.V160.Any(AddressOf V160_EW.Bedingung) = True Then V160Selected = V110.V160.First(AddressOf V160_EW.Bedingung_select)
                    If Not V160Selected.IsNothing() Then
                        VDIINDEX = V160Selected.Index
                    End If
                    Case "200"
            'Hauptformstufe
                Case "250"
            'Kopfform 1
                Case "260"
            'Kopfform 2
                Case "300"
            'Anzahl Nippelkinder
                Case "350"
            'Parallelstufe
                Case "360"
            'Formstufe 1
                Case "400"
                ' These constants feed I40/FARBE1 and I45/FARBE2 in Vars_QL_WH_RO.
                VDIINDEX =  11
                Case "450"
                VDIINDEX =  21
                Case "460"
            'Formstufe 2
                Case "700"
                VDIINDEX = 1

            End Select
        Loop While uebergeleich = False
        Return VDIINDEX

    End Function
#End Region

#Region "VDI607"
    ''' <summary>
    ''' Builds the parameter set for the QSH variant. The index string and base dictionary come from
    ''' the shared helpers, and the display value N and the flags derived from it are added
    ''' afterwards.
    ''' </summary>
    Private Function Vars_QSH(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)


        ' FARBE1 is never assigned and is written as "0". indexV500, indexV550 and indexV560 are
        ' also never assigned, so they reach the helpers as 0, not -1.
        Dim FARBE1 As Integer
        '  VDI-Index
        Dim indexV160 As Integer = VDIINDEX_QSH(ordercode, "160")
        ' VDIINDEX_QSH handles only 200, 250, 400 and 700, so the other record types here are -1.
        ' The 250 call repeats the 200 lookup internally.
        Dim indexV200 As Integer = VDIINDEX_QSH(ordercode, "200")
        Dim indexV250 As Integer = VDIINDEX_QSH(ordercode, "250")
        Dim indexV260 As Integer = VDIINDEX_QSH(ordercode, "260")
        Dim indexV300 As Integer = VDIINDEX_QSH(ordercode, "300")
        Dim indexV350 As Integer = VDIINDEX_QSH(ordercode, "350")
        Dim indexV360 As Integer = VDIINDEX_QSH(ordercode, "360")
        Dim indexV400 As Integer = VDIINDEX_QSH(ordercode, "400")
        Dim indexV450 As Integer = VDIINDEX_QSH(ordercode, "450")
        Dim indexV460 As Integer = VDIINDEX_QSH(ordercode, "460")
        Dim indexV500 As Integer
        Dim indexV550 As Integer
        Dim indexV560 As Integer
        Dim indexV700 As Integer = VDIINDEX_QSH(ordercode, "700")

        ' -- Format String für Variablen
        Dim strIndex As String = CopyIndexToString(indexV160, indexV200, indexV250, indexV260, indexV300,
                                                   indexV350, indexV360, indexV400, indexV450, indexV460,
                                                   indexV500, indexV550, indexV560, indexV700)

        ' VDI-Index als String speichern
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(indexV160, indexV200, indexV250, indexV260, indexV300,
                                                                  indexV350, indexV360, indexV400, indexV450, indexV460,
                                                                  indexV500, indexV550, indexV560, indexV700)

        ' -- N-Anzeigewert
        Dim N As Double = VdiRWert("700", indexV700, 9)

        ' At most one flag becomes 1, and only when N equals one of 250, 355, 450 or 560 exactly.
        ' For example N = 355 sets F355 = 1 and leaves the others 0, while N = 300 leaves all four
        ' at 0.
        Dim F250 As Double = 0
        Dim F355 As Double = 0
        Dim F450 As Double = 0
        Dim F560 As Double = 0

        If N = 250 Then F250 = 1
        If N = 355 Then F355 = 1
        If N = 450 Then F450 = 1
        If N = 560 Then F560 = 1

        ' Dictionary.Add throws ArgumentException on a duplicate key, so none of these names may
        ' already be in the dictionary returned by CopyIndexToDic.
        dic.Add("N", N.ToString)
        dic.Add("F250", F250.ToString)
        dic.Add("F355", F355.ToString)
        dic.Add("F450", F450.ToString)
        dic.Add("F560", F560.ToString)
        ' Zeichensatz
        dic.Add("FARBE1", FARBE1.ToString)
        dic.Add("VDIIND", strIndex)
        Return dic

    End Function
    ''' <summary>
    ''' Each resolved case uses Enumerable.Single, which throws when no row, or more than one row,
    ''' satisfies the filter. A lookup therefore either returns exactly one index or fails; only
    ''' unlisted record types return -1.
    ''' </summary>
    Private Function VDIINDEX_QSH(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal recordType As String) As Integer

        Dim VDIINDEX As Integer = -1

        Select Case recordType

            Case "200"
                ' The filter value is option 01 of part 01, its signature presentation wrapped in
                ' brackets, for example "X" becomes "[X]".
                Dim VDI200 As New VDI_Part05.TempFilter_V200 With {.V100_AX_A = String.Format("[{0}]", ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation)}
                VDIINDEX = V110.V200.Single(AddressOf VDI200.Bedingung).Index

            Case "250"
                Dim VDI250 As New VDI_Part05.TempFilter_V250 With {.V100_AX_ZH = String.Format("[{0}]", ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation)}
                ' The 250 rows are nested under a 200 row. The 200 result is used as the position
                ' into V110.V200, so that row's Index must match its place in the collection.
                Dim vdi200 = V110.V200(VDIINDEX_QSH(ordercode, "200"))
                VDIINDEX = vdi200.V250.Single(AddressOf VDI250.Bedingung).Index

            Case "400"
                Dim VDI400 As New VDI_Part05.TempFilter_V400_LR With {.V100_AX_LR = String.Format("[{0}]", ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation)}
                VDIINDEX = V110.V400.Single(AddressOf VDI400.Bedingung).Index

            Case "700"
                ' The series key is the order code's SerieAlias, then "/", then part 02's
                ' presentation.
                Dim VDI700 As New VDI_Part05.TempFilter_V700 With {.V100_AX_Serie = String.Format("{0}/{1}", ordercode.SerieAlias, ordercode.GetPart("02").CurrentPresentation)}
                VDIINDEX = V110.V700.Single(AddressOf VDI700.Bedingung).Index

            Case Else
                ' The self-assignment keeps the initial -1 for any record type not listed above.
                VDIINDEX = VDIINDEX

        End Select

        Return VDIINDEX

    End Function
#End Region

#Region "VDI607_Blatt2"
    ''' <summary>
    ''' Builds the ISH parameter set the same way as Vars_QSH, but without the N-based flags. FARBE1
    ''' and indexV500 to indexV560 are again never assigned and pass as 0.
    ''' </summary>
    Private Function Vars_ISH(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        Dim FARBE1 As Integer
        ' VDI-Index
        Dim indexV160 As Integer = VDIINDEX_ISH(ordercode, "160")
        Dim indexV200 As Integer = VDIINDEX_ISH(ordercode, "200")
        Dim indexV250 As Integer = VDIINDEX_ISH(ordercode, "250")
        Dim indexV260 As Integer = VDIINDEX_ISH(ordercode, "260")
        Dim indexV300 As Integer = VDIINDEX_ISH(ordercode, "300")
        Dim indexV350 As Integer = VDIINDEX_ISH(ordercode, "350")
        Dim indexV360 As Integer = VDIINDEX_ISH(ordercode, "360")
        Dim indexV400 As Integer = VDIINDEX_ISH(ordercode, "400")
        Dim indexV450 As Integer = VDIINDEX_ISH(ordercode, "450")
        Dim indexV460 As Integer = VDIINDEX_ISH(ordercode, "460")
        Dim indexV500 As Integer
        Dim indexV550 As Integer
        Dim indexV560 As Integer
        Dim indexV700 As Integer = VDIINDEX_ISH(ordercode, "700")

        ' -- Format String für Variablen
        Dim strIndex As String = CopyIndexToString(indexV160, indexV200, indexV250, indexV260, indexV300,
                                                   indexV350, indexV360, indexV400, indexV450, indexV460,
                                                   indexV500, indexV550, indexV560, indexV700)

        ' VDI-Index als String speichern
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(indexV160, indexV200, indexV250, indexV260, indexV300,
                                                                  indexV350, indexV360, indexV400, indexV450, indexV460,
                                                                  indexV500, indexV550, indexV560, indexV700)

        ' -- N-Anzeigewert
        Dim N As Double = VdiRWert("700", indexV700, 9)

        ' The same duplicate-key rule for Add applies to "N", "FARBE1" and "VDIIND".
        dic.Add("N", N.ToString)
        ' -- Lage - Vor- oder Rückansicht vom VDI-Modul im Vordergrund
        dic.Add("FARBE1", FARBE1.ToString)
        dic.Add("VDIIND", strIndex)
        Return dic

    End Function
    ''' <summary>
    ''' Mirrors VDIINDEX_QSH with the _ISH filter types. The 200 filter sets V100_AX_R instead of
    ''' V100_AX_A. Single throws on zero or several matches, and unlisted record types return -1.
    ''' </summary>
    Private Function VDIINDEX_ISH(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal recordType As String) As Integer

        Dim VDIINDEX As Integer = -1

        Select Case recordType

            Case "200"
                Dim VDI200 As New VDI_Part05.TempFilter_V200_ISH With {.V100_AX_R = String.Format("[{0}]", ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation)}
                VDIINDEX = V110.V200.Single(AddressOf VDI200.Bedingung).Index

            Case "250"
                Dim VDI250 As New VDI_Part05.TempFilter_V250_ISH With {.V100_AX_ZH = String.Format("[{0}]", ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation)}
                ' As in QSH, the 200 result is reused as the position of the parent row in
                ' V110.V200.
                Dim vdi200 = V110.V200(VDIINDEX_ISH(ordercode, "200"))
                VDIINDEX = vdi200.V250.Single(AddressOf VDI250.Bedingung).Index

            Case "400"
                Dim VDI400 As New VDI_Part05.TempFilter_V400_LR_ISH With {.V100_AX_LR = String.Format("[{0}]", ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation)}
                VDIINDEX = V110.V400.Single(AddressOf VDI400.Bedingung).Index

            Case "700"
                Dim VDI700 As New VDI_Part05.TempFilter_V700_ISH With {.V100_AX_Serie = String.Format("{0}/{1}", ordercode.SerieAlias, ordercode.GetPart("02").CurrentPresentation)}
                VDIINDEX = V110.V700.Single(AddressOf VDI700.Bedingung).Index

            Case Else
                VDIINDEX = VDIINDEX

        End Select

        Return VDIINDEX

    End Function
#End Region

#Region "VDI614 DID-NLT"
    ''' <summary>
    ''' Builds the DID614 parameter set. Dimensions are not parsed from the order code; they are
    ''' taken from fixed tables selected by the 300 and 700 indexes that VDIINDEX_DID614 returns.
    ''' </summary>
    Private Function Vars_DID614(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        ' All dimensions start at 0. When an index matches none of the branches below, the
        ' corresponding values are written out as "0".
        Dim L2 As Double
        Dim H As Double
        Dim A As Double
        Dim L1 As Double
        Dim B As Double
        Dim L As Double
        Dim D As Double
        Dim G As Double
        '  Rohrbogendurchmesser

        Dim FARBE1 As Integer

        Dim FARBE2 As Integer

        '  VDI-Index
        Dim indexV160 As Integer = VDIINDEX_DID614(ordercode, "160")
        Dim indexV200 As Integer = VDIINDEX_DID614(ordercode, "200")
        Dim indexV250 As Integer = VDIINDEX_DID614(ordercode, "250")
        Dim indexV260 As Integer = VDIINDEX_DID614(ordercode, "260")
        Dim indexV300 As Integer = VDIINDEX_DID614(ordercode, "300")
        Dim indexV350 As Integer = VDIINDEX_DID614(ordercode, "350")
        Dim indexV360 As Integer = VDIINDEX_DID614(ordercode, "360")
        Dim indexV400 As Integer = VDIINDEX_DID614(ordercode, "400")
        Dim indexV450 As Integer = VDIINDEX_DID614(ordercode, "450")
        Dim indexV460 As Integer = VDIINDEX_DID614(ordercode, "460")
        Dim indexV500 As Integer
        Dim indexV550 As Integer
        Dim indexV560 As Integer
        Dim indexV700 As Integer = VDIINDEX_DID614(ordercode, "700")

        ' -- Format String für Variablen
        Dim strIndex As String = CopyIndexToString(indexV160, indexV200, indexV250, indexV260, indexV300,
                                                   indexV350, indexV360, indexV400, indexV450, indexV460,
                                                   indexV500, indexV550, indexV560, indexV700)

        ' VDI-Index als String speichern
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(indexV160, indexV200, indexV250, indexV260, indexV300,
                                                                  indexV350, indexV360, indexV400, indexV450, indexV460,
                                                                  indexV500, indexV550, indexV560, indexV700)

        '  VDI-Werte
        If indexV300 = 1 Then
            ' Index 300 chooses between two sets of D, H and A. Any value other than 1 or 2 leaves
            ' all three at 0.
            D = 123
            H = 230
            A = 125
        ElseIf indexV300 = 2 Then
            D = 158
            H = 245
            A = 143
        End If

        ' Index 700 selects one of eight sets of L, L1, L2, B and G. In every set L2 is L1 + 20.
        ' For example, index 5 gives L = 1193, L1 = 1102, L2 = 1122, B = 593 and G = 47.5.
        If indexV700 = 1 Then
            L = 593
            L1 = 502
            L2 = 522
            B = 598
            G = 47.5
        ElseIf indexV700 = 2 Then
            L = 598
            L1 = 502
            L2 = 522
            B = 598
            G = 47.5
        ElseIf indexV700 = 3 Then
            L = 618
            L1 = 502
            L2 = 522
            B = 618
            G = 47.5
        ElseIf indexV700 = 4 Then
            L = 623
            L1 = 502
            L2 = 522
            B = 623
            G = 47.5
        ElseIf indexV700 = 5 Then
            L = 1193
            L1 = 1102
            L2 = 1122
            B = 593
            G = 47.5
        ElseIf indexV700 = 6 Then
            L = 1198
            L1 = 1102
            L2 = 1122
            B = 598
            G = 47.5
        ElseIf indexV700 = 7 Then
            ' Indexes 7 and 8 use the longer L1 of 1127 and a G of 35 instead of 47.5.
            L = 1243
            L1 = 1127
            L2 = 1147
            B = 618
            G = 35
        ElseIf indexV700 = 8 Then
            L = 1248
            L1 = 1127
            L2 = 1147
            B = 623
            G = 35
        End If

        ' Double.ToString uses the current culture, so G = 47.5 is written as "47,5" where the
        ' decimal separator is a comma.
        dic.Add("L2", L2.ToString)
        dic.Add("H", H.ToString)
        dic.Add("A", A.ToString)
        dic.Add("L1", L1.ToString)
        dic.Add("B", B.ToString)
        dic.Add("L", L.ToString)
        dic.Add("D", D.ToString)
        dic.Add("G", G.ToString)
        dic.Add("FARBE1", FARBE1.ToString)
        dic.Add("FARBE2", FARBE2.ToString)
        dic.Add("VDIIND", strIndex)

        Return dic

    End Function

#End Region

End Class
