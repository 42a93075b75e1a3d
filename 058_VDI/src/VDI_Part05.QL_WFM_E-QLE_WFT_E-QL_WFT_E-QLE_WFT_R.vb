' Option Strict Off lets the code below assign table values straight to Double and Integer
' variables. The code picks row indices into the inherited V110 tables for an order code, then
' turns those rows into a dictionary of named dimension variables for two product variants. Each
' Vars_ function calls an index function once for every record type from "160" to "710.15". It
' passes the first fourteen indices to CopyIndexToString and CopyIndexToDic. It then uses the
' 710.x indices to read dimension values from V110 and adds the derived variables. The index
' functions take those dimension strings from the presentation of order part 1.
Option Strict Off
Option Explicit On

Imports CYSADEX.Core.Extensions
Imports CYSADEX.Business.Product.Extensions

Partial Public Class VDI_Part05
    Inherits VDI
    ''' <summary>
    ''' Returns the row index for one record type (Satzart), or -1 when that type has no rule here
    ''' or its lookup finds no matching row.
    ''' </summary>
    Private Function VDIINDEX_QL_WFM_E(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, Satzart As String) As Integer

        Dim t1 As String() = ordercode.GetPart(0).CurrentPresentation.Split("-")
        ' Part 1's presentation must contain a "-", or the (1) index on the next line throws. For
        ' example, "600x400x300-40x20" gives zs = {"600","400","300"} and stuetz = {"40","20"}.
        Dim zs As String() = ordercode.GetPart(1).CurrentPresentation.Split("-")(0).Split("x")
        Dim stuetz As String() = ordercode.GetPart(1).CurrentPresentation.Split("-")(1).Split("x")

        Dim vdinr As Integer = -1
        Dim At_Ret As String = ""

        ' ExitDo is set to True at the top and never cleared, so the body runs only once. Each
        ' Continue Do jumps straight to the Until test and leaves the loop with vdinr still -1.
        Dim ExitDo As Boolean
        Do
            ExitDo = True

            Select Case Satzart
                Case "160"
                    Dim sSockel As String = String.Empty
                    ' A part 3 value of "S100" loses its leading S and becomes "Sockel mit 100
                    ' mm". The exact text must match a Sockel entry in V110.V160, or vdinr stays
                    ' -1.
                    If ordercode.GetPart(3).CurrentPresentation = "0" Then
                        sSockel = "ohne Sockel"
                    Else
                        sSockel = String.Format("Sockel mit {0} mm", ordercode.GetPart(3).CurrentPresentation.TrimStart("S"c))
                    End If
                    Dim FussTemp As VDI100.VDI060 = Nothing
                    If V110.V160.Any(Function(V1) V1.Sockel = sSockel) Then
                        FussTemp = V110.V160.First(Function(V1) V1.Sockel = sSockel)
                    End If
                    If Not FussTemp.IsNothing Then
                        vdinr = FussTemp.Index
                    End If
                Case "200"
                    ' Option "04" of part "01" selects the index: "3" gives 4, "2L" gives 2, "2R"
                    ' gives 3, and any other key gives 1.
                    Select Case ordercode.GetPart("01").GetOption("04").CurrentSignature.SignaturKey
                        Case "3"
                            vdinr = 4
                        Case "2L"
                            vdinr = 2
                        Case "2R"
                            vdinr = 3
                        Case Else
                            vdinr = 1
                    End Select
                ' Empty cases leave vdinr at -1, which the caller receives unchanged.
                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                Case "400"
                    vdinr = 1
                Case "450"
                    vdinr = 2
                Case "460"

                Case "500"

                Case "550"

                Case "560"

                Case "700"
                    vdinr = 1
                Case "710.11"
                    ' zs needs at least three entries and stuetz at least two, or cases 710.11 to
                    ' 710.15 throw IndexOutOfRangeException. Each case searches V110(1) for the
                    ' first row whose VDI text equals the dimension string.
                    Dim sWert As String = zs(0)
                    Dim d1 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(V07) V07.VDI = sWert) Then
                        d1 = V110(1).V71011.First(Function(V07) V07.VDI = sWert)
                    End If

                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index
                Case "710.12"
                    Dim sWert As String = zs(1)
                    Dim d1 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(V08) V08.VDI = sWert) Then
                        d1 = V110(1).V71012.First(Function(V08) V08.VDI = sWert)
                    End If
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index
                Case "710.13"
                    Dim sWert As String = zs(2)
                    Dim d1 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(V13) V13.VDI = sWert) Then
                        d1 = V110(1).V71013.First(Function(V13) V13.VDI = sWert)
                    End If
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index
                Case "710.14"
                    Dim sWert As String = stuetz(0)
                    Dim d1 As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(Function(V14) V14.VDI = sWert) Then
                        d1 = V110(1).V71014.First(Function(V14) V14.VDI = sWert)
                    End If
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index

                Case "710.15"
                    Dim sWert As String = stuetz(1)
                    Dim d1 As VDI100.VDI71015 = Nothing
                    If V110(1).V71015.Any(Function(V15) V15.VDI = sWert) Then
                        d1 = V110(1).V71015.First(Function(V15) V15.VDI = sWert)
                    End If
                    ' In this last case a missing row leaves vdinr at -1 directly, and the loop
                    ' then ends as in the cases above.
                    If Not d1.IsNothing Then vdinr = d1.Index

            End Select
        Loop Until ExitDo

        Return vdinr
    End Function
    ''' <summary>
    ''' Builds the variable dictionary for the variant whose indices come from VDIINDEX_QL_WFT_E. It
    ''' returns Nothing when any of the five dimension lookups fails.
    ''' </summary>
    Private Function Vars_QLE_WFT_E(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)


        ' The calls are independent of each other. Each one re-parses the order code and evaluates
        ' a single Satzart case.
        Dim i160 As Integer = VDIINDEX_QL_WFT_E(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_QL_WFT_E(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_QL_WFT_E(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_QL_WFT_E(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_QL_WFT_E(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_QL_WFT_E(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_QL_WFT_E(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_QL_WFT_E(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_QL_WFT_E(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_QL_WFT_E(ordercode, "460")
        Dim i500 As Integer = VDIINDEX_QL_WFT_E(ordercode, "500")
        Dim i550 As Integer = VDIINDEX_QL_WFT_E(ordercode, "550")
        Dim i560 As Integer = VDIINDEX_QL_WFT_E(ordercode, "560")
        Dim i700 As Integer = VDIINDEX_QL_WFT_E(ordercode, "700")
        Dim i710_11 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.11")
        Dim i710_12 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.12")
        Dim i710_13 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.13")
        Dim i710_14 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.14")
        Dim i710_15 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.15")

        ' Only the fourteen non-710 indices go into VDIIND and the dictionary. Here i160 and i200
        ' are always -1, because VDIINDEX_QL_WFT_E sets nothing for those types.
        Dim VDIIND = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700)
        Dim VDIDiccionary = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700)


        ' When any 710.x lookup found no row, no variables can be built and Nothing is returned.
        If i710_11 < 0 OrElse i710_12 < 0 OrElse i710_13 < 0 OrElse i710_14 < 0 OrElse i710_15 < 0 Then Return Nothing
        ' Because i700 is always 1, these reads use V110(1), the same table the lookups searched.
        ' Each row's Index is used as its position in the collection, and element 2 of its sArray
        ' is converted to Double.
        Dim BL As Double = V110(i700).V71011(i710_11).sArray(2)
        Dim BH As Double = V110(i700).V71012(i710_12).sArray(2)
        Dim BT As Double = V110(i700).V71013(i710_13).sArray(2)
        Dim B As Double = V110(i700).V71014(i710_14).sArray(2)
        Dim A As Double = V110(i700).V71015(i710_15).sArray(2)
        Dim H As Double = 100
        ' D is half of A. For example, A = 40 gives D = 20, while H is fixed at 100.
        Dim D As Double = A / 2
        Dim Farbe1, Farbe2 As Integer

        ' i400 is always 1 in VDIINDEX_QL_WFT_E, so FARBE1 is 11 and FARBE2 is 21.
        Farbe1 = i400 + 10
        Farbe2 = i400 + 20

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic already holds one of these
        ' keys.
        VDIDiccionary.Add("BL", BL.ToString())
        VDIDiccionary.Add("BH", BH.ToString())
        VDIDiccionary.Add("BT", BT.ToString())
        VDIDiccionary.Add("B", B.ToString())
        VDIDiccionary.Add("A", A.ToString())
        VDIDiccionary.Add("H", H.ToString())
        VDIDiccionary.Add("D", D.ToString())
        VDIDiccionary.Add("FARBE1", Farbe1.ToString())
        VDIDiccionary.Add("FARBE2", Farbe2.ToString())

        VDIDiccionary.Add("VDIIND", VDIIND)
        Return VDIDiccionary

    End Function

    ''' <summary>
    ''' Works like VDIINDEX_QL_WFM_E with the same parsing and 710.x lookups. The difference is that
    ''' types 160 and 200 also return -1.
    ''' </summary>
    Private Function VDIINDEX_QL_WFT_E(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, Satzart As String) As Integer

        Dim t1 As String() = ordercode.GetPart(0).CurrentPresentation.Split("-")
        Dim zs As String() = ordercode.GetPart(1).CurrentPresentation.Split("-")(0).Split("x")
        Dim stuetz As String() = ordercode.GetPart(1).CurrentPresentation.Split("-")(1).Split("x")

        Dim vdinr As Integer = -1
        Dim At_Ret As String = ""

        Dim ExitDo As Boolean
        Do
            ExitDo = True

            Select Case Satzart
                ' No base or option lookup is done here, unlike VDIINDEX_QL_WFM_E.
                Case "160"
                Case "200"

                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                Case "400"
                    vdinr = 1
                Case "450"
                    vdinr = 2
                Case "460"

                Case "500"

                Case "550"

                Case "560"

                Case "700"
                    vdinr = 1

                Case "710.11"
                    Dim sWert As String = zs(0)
                    Dim d1 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(V07) V07.VDI = sWert) Then
                        d1 = V110(1).V71011.First(Function(V07) V07.VDI = sWert)
                    End If

                    ' Continue Do meets the always-True Until test, so a missing row returns -1.
                    ' Vars_QLE_WFT_E then sees that -1 and returns Nothing.
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index
                Case "710.12"
                    Dim sWert As String = zs(1)
                    Dim d1 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(V08) V08.VDI = sWert) Then
                        d1 = V110(1).V71012.First(Function(V08) V08.VDI = sWert)
                    End If
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index
                Case "710.13"
                    Dim sWert As String = zs(2)
                    Dim d1 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(V13) V13.VDI = sWert) Then
                        d1 = V110(1).V71013.First(Function(V13) V13.VDI = sWert)
                    End If
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index
                Case "710.14"
                    Dim sWert As String = stuetz(0)
                    Dim d1 As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(Function(V14) V14.VDI = sWert) Then
                        d1 = V110(1).V71014.First(Function(V14) V14.VDI = sWert)
                    End If
                    If d1.IsNothing Then Continue Do
                    vdinr = d1.Index

                Case "710.15"
                    Dim sWert As String = stuetz(1)
                    Dim d1 As VDI100.VDI71015 = Nothing
                    If V110(1).V71015.Any(Function(V15) V15.VDI = sWert) Then
                        d1 = V110(1).V71015.First(Function(V15) V15.VDI = sWert)
                    End If
                    If Not d1.IsNothing Then vdinr = d1.Index

            End Select
        Loop Until ExitDo

        Return vdinr
    End Function
    ''' <summary>
    ''' Builds the variable dictionary for the variant whose indices come from VDIINDEX_QL_WFT_RO.
    ''' Only four dimension lookups are checked before the table reads.
    ''' </summary>
    Private Function Vars_QLE_WFT_R(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)


        Dim i160 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "460")
        Dim i500 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "500")
        Dim i550 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "550")
        Dim i560 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "560")
        Dim i700 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "700")
        Dim i710_11 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.11")
        Dim i710_12 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.12")
        Dim i710_13 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.13")
        Dim i710_14 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.14")
        Dim i710_15 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.15")

        Dim VDIIND = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700)
        Dim VDIDiccionary = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700)

        ' When any 710.x lookup found no row, no variables can be built and Nothing is returned.
        If i710_11 < 0 OrElse i710_12 < 0 OrElse i710_13 < 0 OrElse i710_14 < 0 Then Return Nothing
        ' Each 710.x index is used as a position in the V110(i700) collections. Element 2 of that
        ' row's sArray supplies the value.
        Dim BL As Double = V110(i700).V71011(i710_11).sArray(2)
        Dim BH As Double = V110(i700).V71012(i710_12).sArray(2)
        Dim BT As Double = V110(i700).V71013(i710_13).sArray(2)
        Dim DN As Double = V110(i700).V71014(i710_14).sArray(2)
        ' D is DN minus 2. For example, DN = 25 gives D = 23.
        Dim D As Double = DN - 2
        ' H depends only on the stuetz(0) row index: index 0 or 1 gives 50, and index 2 or higher
        ' gives 60.
        Dim H As Double = 50
        If i710_14 > 1 Then H = 60
        Dim Farbe1, Farbe2 As Integer

        ' Both colour values are offset from the 400 index, by 10 and by 20 respectively.
        Farbe1 = i400 + 10
        Farbe2 = i400 + 20

        VDIDiccionary.Add("BL", BL.ToString())
        VDIDiccionary.Add("BH", BH.ToString())
        VDIDiccionary.Add("BT", BT.ToString())
        VDIDiccionary.Add("DN", DN.ToString())
        VDIDiccionary.Add("D", D.ToString())
        VDIDiccionary.Add("H", H.ToString())
        VDIDiccionary.Add("FARBE1", Farbe1.ToString())
        VDIDiccionary.Add("FARBE2", Farbe2.ToString())

        ' VDIIND is added last, after all the dimension and colour keys.
        VDIDiccionary.Add("VDIIND", VDIIND)
        Return VDIDiccionary

    End Function

End Class
