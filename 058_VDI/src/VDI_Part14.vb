' Builds VDI geometry for the order code series listed in TryGetVariables by first mapping order
' code options to row indices in the V110 tables, then turning the chosen rows into named
' dimension variables. Two parallel families exist. The lookups and builders that take the new
' IOrderCode read options by reference pairs and product technical properties, while the overloads
' taking IOrdercodeBase parse the dash-separated Serie part and the x-separated Size part.
' GeoMetrie tries the new family first and falls back to the parsed legacy one. CreateVDIGeometrie
' switches the thread culture to en-US and selects one 970 template through CheckV720 and the 900
' templates through Getfiles. It then merges their lines and replaces the variables. Every lookup
' reads the V110 instance handed to the constructor, and each 710 lookup resolves the 700 row
' itself before searching that row's sub-lists.
Imports System.IO
Imports CYSADEX.Core.Extensions
Imports CYSADEX.ProductGroup.Interfaces
Imports VDI100

''' <summary>
''' Supplies the VDI overrides for geometry creation, template selection and file listing. The
''' private lookups below come in pairs per series: one set for IOrderCode and one set for
''' IOrdercodeBase with an explicit V110 parameter.
''' </summary>
Public Class VDI_Part14
    Inherits VDI

    ''' <summary>
    ''' Returns True with the filled dictionary when the series is one of the known 2014 series, and
    ''' False otherwise. GeoMetrie relies on that False to fall back to the legacy parser. Only the
    ''' MKA and XKA builders receive the business product; all others work from the order code
    ''' alone.
    ''' </summary>
    Protected Function TryGetVariables(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByRef variables As Dictionary(Of String, String), productData As CYSADEX.Core.Model.Positions.IProductData) As Boolean
        Dim result As Boolean = True
        ' The cast and the Business access run before the series switch, so productData has to be
        ' castable to IBusinessAbstractData even for series whose builder never reads the product.
        Dim product As CYSADEX.Business.Product.Objects.IProduct = CType(productData, IBusinessAbstractData).Business
        ' ToUpperInvariant makes the match independent of case and culture. For example,
        ' "xsa-2014" still reaches Vars_XSA.
        Select Case ordercode.Serie.ToUpperInvariant
            Case "XSA-2014"
                variables = Vars_XSA(ordercode)
            Case "MSA-2014"
                variables = Vars_MSA(ordercode)
            Case "MKA-2014"
                variables = Vars_MKA(ordercode, product)
            Case "XKA-2014"
                variables = Vars_XKA(ordercode, product)
            ' CF and CS share one builder, so nothing in the produced variables tells these two
            ' series apart.
            Case "CF-2014", "CS-2014"
                variables = Vars_CF(ordercode)
            ' CA, CB and CAH share one builder. Only the 700 fallback in VDIINDEX_CA looks at the
            ' CAH-2014 series itself.
            Case "CA-2014", "CB-2014", "CAH-2014"
                variables = Vars_CA(ordercode)
            Case "CAK-2014"
                variables = Vars_CAK(ordercode)
            Case Else
                result = False
                ' Setting the ByRef output to Nothing keeps it defined on the False path, whatever
                ' the caller passed in.
                variables = Nothing
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Resolves every record type through VDIINDEX_ATTENUATORS and adds the size variables only
    ''' when both a width row and a height row were found. Otherwise the dictionary comes back
    ''' exactly as CopyIndexToDic built it, without B, H, L, N, S, RD, RB, WS or VDIIND.
    ''' </summary>
    Private Function Vars_XSA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        ' Record types 160, 260, 350, 360 and 460 have no branch in VDIINDEX_ATTENUATORS and come
        ' back as -1. Types 200 and 250 are fixed at 1.
        Dim tIndex_160 As Integer = VDIINDEX_ATTENUATORS(ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_ATTENUATORS(ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_ATTENUATORS(ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_ATTENUATORS(ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_ATTENUATORS(ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_ATTENUATORS(ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_ATTENUATORS(ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_ATTENUATORS(ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_ATTENUATORS(ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_ATTENUATORS(ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_ATTENUATORS(ordercode, "700")
        ' Each of these four lookups resolves the 700 row again internally. They therefore depend
        ' on the same series alias and frame option as tIndex_700 above.
        Dim tIndex_71001 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.01")
        Dim tIndex_71002 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.02")
        Dim tIndex_71003 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.03")
        Dim tIndex_71004 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.04")
        ' Both helpers receive the same fourteen record indices in the same order. The four 710
        ' indices are not passed to either of them.
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' Width and height must both have been found, meaning an index of 0 or more, before any
        ' sub-row of the 700 row is read.
        If tIndex_71001 > -1 And tIndex_71002 > -1 Then
            ' All size values below come from sub-lists of this one 700 row. A width index is
            ' therefore only meaningful inside this row's V71001 list.
            Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
            Dim bb As Double = v700.V71001(tIndex_71001).Breite
            Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
            Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
            Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
            ' S is entry 18 of the 700 row's sArray, not a value taken from the order code.
            Dim s As Double = v700.sArray(18)
            Dim rd As Double, rb As Double = 30
            ' RB and RD start at 30 and 1. When the execution index is 2 (option 01/04 = "W") they
            ' become 35 and 3. For example, "P" gives tIndex_300 = 1 and keeps 30 and 1.
            rd = 1 : If tIndex_300 = 2 Then : rb = 35 : rd = 3 : End If
            ' WS is written as the constant 1 for this series.
            Dim ws As Double = 1
            ' ToString follows the thread culture. CreateVDIGeometrie sets en-US before reaching
            ' here, so a width of 12.5 is written as "12.5" and not "12,5".
            dic.Add("B", bb.ToString)
            dic.Add("H", hh.ToString)
            dic.Add("L", ll.ToString)
            dic.Add("N", n.ToString)
            dic.Add("S", s.ToString)
            dic.Add("RD", rd.ToString)
            dic.Add("RB", rb.ToString)
            dic.Add("WS", ws.ToString)
            ' VDIIND is only added inside this block, so a missing width or height also drops the
            ' index string from the result.
            dic.Add("VDIIND", tIndexString)
        End If

        Return dic
    End Function
    ''' <summary>
    ''' Maps one record type to a row index for the XSA and MSA 2014 series. It starts from -1, so a
    ''' record type without a branch or an option value without a case yields -1. The Do loop body
    ''' runs once per call because restart is set True before the Until test.
    ''' </summary>
    Private Function VDIINDEX_ATTENUATORS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim restart As Boolean

        Do
            restart = True

            Select Case recordType

                Case "160"

                Case "200" ' wange (nur bei xSA mit HZW)
                    ' Fixed at 1, independent of any option, in the same way as 250 below.
                    vdiIndex = 1

                Case "250" ' wange (nur bei xSA mit HZW)
                    vdiIndex = 1

                Case "260"

                Case "300" ' ausführung
                    ' Option 01/04 selects the execution: "P" gives 1 and "W" gives 2. The XSA and
                    ' MSA builders switch RB and RD when this index is 2.
                    Select Case ordercode.GetOptionByReference("01", "04").CurrentPresentation
                        Case "P"
                            vdiIndex = 1
                        Case "W"
                            vdiIndex = 2
                    End Select

                Case "350"

                Case "360"

                Case "400" ' rahmen
                    ' The series is compared after upper-casing, in the same way as in
                    ' TryGetVariables, so only MSA-2014 takes the first frame mapping.
                    If ordercode.Serie.ToUpperInvariant = "MSA-2014" Then
                        Select Case ordercode.GetOptionByReference("01", "01").CurrentPresentation
                            Case "100"
                                vdiIndex = 1
                            Case "200"
                                vdiIndex = 2
                        End Select
                    Else
                        ' For every series other than MSA-2014, frame option 200 maps to 1 and 300
                        ' maps to 2. An XSA order with frame 100 therefore stays at -1.
                        Select Case ordercode.GetOptionByReference("01", "01").CurrentPresentation
                            Case "200" ' xsa xxx-200
                                vdiIndex = 1
                            Case "300" ' xsa 150 / xsa 200-300 / xsa xxx-300
                                vdiIndex = 2
                        End Select
                    End If

                Case "450" ' filtermatte
                    ' The filter mat comes from option 01/05: "F" gives 1, "L" gives 2, and any
                    ' other value leaves -1.
                    Select Case ordercode.GetOptionByReference("01", "05").CurrentPresentation
                        Case "F"
                            vdiIndex = 1
                        Case "L"
                            vdiIndex = 2
                    End Select

                Case "460"

                Case "700"
                    ' The 700 row is matched by product name, built as SerieAlias followed
                    ' directly by the frame option. For example, alias "XSA" with frame "300"
                    ' searches for "XSA300". The row's own Index is returned, not its list
                    ' position.
                    Dim searchProduct As String = $"{ordercode.SerieAlias}{ordercode.GetOptionByReference("01", "01").CurrentPresentation}"
                    Dim specificVDI700 As VDI100.VDI700 = Nothing
                    ' Any is tested before First, so First runs only when a non-null row with that
                    ' name exists. Without a match vdiIndex stays -1.
                    If V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct) Then
                        specificVDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    End If
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"
                    ' The width option is converted to Double before the search, so the comparison
                    ' with Breite is numeric rather than textual.
                    Dim searchBreite As Double = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim specificVDI71001 As VDI100.VDI71001 = Nothing
                    ' Each 710 branch resolves the 700 row through a recursive call with record
                    ' type "700". That call happens twice per branch, once for Any and once for
                    ' First.
                    If V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71001.Any(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite) Then
                        specificVDI71001 = V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71001.First(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite)
                    End If
                    If Not specificVDI71001.IsNothing Then
                        vdiIndex = specificVDI71001.Index
                    End If

                Case "710.02"
                    ' Height is kept as the option string from 02/02 and compared with each Hoehe
                    ' as it stands.
                    Dim searchHoehe As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim specificVDI71002 As VDI100.VDI71002 = Nothing
                    If V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71002.Any(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe) Then
                        specificVDI71002 = V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71002.First(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe)
                    End If
                    If Not specificVDI71002.IsNothing Then
                        vdiIndex = specificVDI71002.Index
                    End If

                Case "710.03"
                    ' Length comes from option 02/03 and is searched in the V71003 list of the
                    ' same 700 row.
                    Dim searchEinbaulaenge As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                    Dim specificVDI71003 As VDI100.VDI71003 = Nothing
                    If V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71003.Any(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge) Then
                        specificVDI71003 = V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    End If
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"
                    ' The Kulissen count comes from option 01/03 in group 01, not from group 02
                    ' like the three sizes.
                    Dim searchKulissen As String = ordercode.GetOptionByReference("01", "03").CurrentPresentation
                    Dim specificVDI71004 As VDI100.VDI71004 = Nothing
                    If V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71004.Any(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen) Then
                        specificVDI71004 = V110(VDIINDEX_ATTENUATORS(ordercode, "700")).V71004.First(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen)
                    End If
                    If Not specificVDI71004.IsNothing Then
                        vdiIndex = specificVDI71004.Index
                    End If

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Same steps and values as Vars_XSA, because both go through VDIINDEX_ATTENUATORS. Only the
    ''' frame differs: for MSA, option values "100" and "200" map to indices 1 and 2.
    ''' </summary>
    Private Function Vars_MSA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)

        ' The frame index resolved here is the only one VDIINDEX_ATTENUATORS treats differently
        ' for MSA. Every later step, including the RB and RD switch on tIndex_300, reads the same
        ' options as for XSA.
        Dim tIndex_160 As Integer = VDIINDEX_ATTENUATORS(ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_ATTENUATORS(ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_ATTENUATORS(ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_ATTENUATORS(ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_ATTENUATORS(ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_ATTENUATORS(ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_ATTENUATORS(ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_ATTENUATORS(ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_ATTENUATORS(ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_ATTENUATORS(ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_ATTENUATORS(ordercode, "700")
        Dim tIndex_71001 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.01")
        Dim tIndex_71002 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.02")
        Dim tIndex_71003 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.03")
        Dim tIndex_71004 As Integer = VDIINDEX_ATTENUATORS(ordercode, "710.04")
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' The size block is reached under the same width-and-height condition as in Vars_XSA.
        ' Without both rows only the CopyIndexToDic entries are returned.
        If tIndex_71001 > -1 And tIndex_71002 > -1 Then
            Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
            Dim bb As Double = v700.V71001(tIndex_71001).Breite
            Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
            Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
            Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
            Dim s As Double = v700.sArray(18)
            Dim rd As Double, rb As Double = 30
            rd = 1 : If tIndex_300 = 2 Then : rb = 35 : rd = 3 : End If
            Dim ws As Double = 1
            dic.Add("B", bb.ToString)
            dic.Add("H", hh.ToString)
            dic.Add("L", ll.ToString)
            dic.Add("N", n.ToString)
            dic.Add("S", s.ToString)
            dic.Add("RD", rd.ToString)
            dic.Add("RB", rb.ToString)
            dic.Add("WS", ws.ToString)
            dic.Add("VDIIND", tIndexString)
        End If

        Return dic
    End Function
    ''' <summary>
    ''' Resolves indices through VDIINDEX_MKA and runs the 710 lookups only after a 700 row was
    ''' found, because those lookups index V110 with the 700 result. No RD or RB is produced. FARBE1
    ''' and FARBE2 are written next to the sizes.
    ''' </summary>
    Private Function Vars_MKA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, productData As CYSADEX.Business.Product.Objects.IProduct) As Dictionary(Of String, String)
        Dim color1 As Integer, color2 As Integer
        ' For MKA only record types 400, 450 and 700 have branches among these ten. The rest,
        ' including 300, come back as -1.
        Dim tIndex_160 As Integer = VDIINDEX_MKA(ordercode, "160", productData)
        Dim tIndex_200 As Integer = VDIINDEX_MKA(ordercode, "200", productData)
        Dim tIndex_250 As Integer = VDIINDEX_MKA(ordercode, "250", productData)
        Dim tIndex_260 As Integer = VDIINDEX_MKA(ordercode, "260", productData)
        Dim tIndex_300 As Integer = VDIINDEX_MKA(ordercode, "300", productData)
        Dim tIndex_350 As Integer = VDIINDEX_MKA(ordercode, "350", productData)
        Dim tIndex_360 As Integer = VDIINDEX_MKA(ordercode, "360", productData)
        Dim tIndex_400 As Integer = VDIINDEX_MKA(ordercode, "400", productData)
        Dim tIndex_450 As Integer = VDIINDEX_MKA(ordercode, "450", productData)
        Dim tIndex_460 As Integer = VDIINDEX_MKA(ordercode, "460", productData)
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_MKA(ordercode, "700", productData)
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' When no 700 row matches, the four 710 indices keep their default value and the
        ' dictionary holds only the CopyIndexToDic entries.
        If tIndex_700 > -1 Then

            ' The width and Kulissen lookups read technical properties of productData, so this
            ' block needs a product whenever a 700 row exists.
            tIndex_71001 = VDIINDEX_MKA(ordercode, "710.01", productData)
            tIndex_71002 = VDIINDEX_MKA(ordercode, "710.02", productData)
            tIndex_71003 = VDIINDEX_MKA(ordercode, "710.03", productData)
            tIndex_71004 = VDIINDEX_MKA(ordercode, "710.04", productData)

            ' Both width and height must be found. Because MKA has no execution index, the RB and
            ' RD switch used for XSA has no counterpart here.
            If tIndex_71001 > -1 And tIndex_71002 > -1 Then
                Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
                Dim bb As Double = v700.V71001(tIndex_71001).Breite
                Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
                Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
                Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
                Dim s As Double = v700.sArray(18)
                Dim ws As Double = 1
                dic.Add("B", bb.ToString)
                dic.Add("H", hh.ToString)
                dic.Add("L", ll.ToString)
                dic.Add("N", n.ToString)
                dic.Add("S", s.ToString)
                dic.Add("WS", ws.ToString)
                dic.Add("FARBE1", color1.ToString)
                dic.Add("FARBE2", color2.ToString)
                dic.Add("VDIIND", tIndexString)

            End If
        End If
        Return dic
    End Function
    ''' <summary>
    ''' Uses the same -1 start and single-pass loop as VDIINDEX_ATTENUATORS. Only 400, 450, 700 and
    ''' the four 710 types have branches, so any index that depends on execution is -1 for MKA.
    ''' </summary>
    Private Function VDIINDEX_MKA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String, productData As CYSADEX.Business.Product.Objects.IProduct) As Integer
        Dim vdiIndex As Integer = -1
        Dim restart As Boolean

        Do
            restart = True

            Select Case recordType

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                Case "400" ' Rahmen
                    ' Frame option 01/01 values 100, 200 and 230 map to 1, 2 and 3. For example,
                    ' "230" gives 3, and "300" leaves -1.
                    Select Case ordercode.GetOptionByReference("01", "01").CurrentPresentation
                        Case "100"
                            vdiIndex = 1
                        Case "200"
                            vdiIndex = 2
                        Case "230"
                            vdiIndex = 3
                    End Select

                Case "450"
                    Select Case ordercode.GetOptionByReference("01", "05").CurrentPresentation
                        Case "F" 'Filter
                            vdiIndex = 1
                        Case "L" 'Lochmatt
                            vdiIndex = 2
                    End Select

                Case "460"

                Case "700"
                    ' The 700 product name follows the same rule as for XSA and MSA: SerieAlias
                    ' and frame option joined without a separator.
                    Dim searchProduct As String = $"{ordercode.SerieAlias}{ordercode.GetOptionByReference("01", "01").CurrentPresentation}"
                    Dim specificVDI700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct) Then
                        specificVDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    End If
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"
                    ' Width is a technical property of the product, looked up by a fixed id,
                    ' rather than an order code option. The value is converted to Double for a
                    ' numeric comparison with Breite.
                    Dim searchBreite As Double = productData.TechnicalPropertiesByIdDict(Guid.Parse("511b9a74-3b43-4ba5-a930-ee4238ec4008")).Value
                    Dim specificVDI71001 As VDI100.VDI71001 = Nothing
                    If V110(VDIINDEX_MKA(ordercode, "700", productData)).V71001.Any(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite) Then
                        specificVDI71001 = V110(VDIINDEX_MKA(ordercode, "700", productData)).V71001.First(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite)
                    End If
                    If Not specificVDI71001.IsNothing Then
                        vdiIndex = specificVDI71001.Index
                    End If

                Case "710.02"
                    Dim searchHoehe As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim specificVDI71002 As VDI100.VDI71002 = Nothing
                    If V110(VDIINDEX_MKA(ordercode, "700", productData)).V71002.Any(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe) Then
                        specificVDI71002 = V110(VDIINDEX_MKA(ordercode, "700", productData)).V71002.First(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe)
                    End If
                    If Not specificVDI71002.IsNothing Then
                        vdiIndex = specificVDI71002.Index
                    End If

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                    ' Length has no Any test before First. A length absent from the 700 row's
                    ' V71003 list makes First throw InvalidOperationException, and the exception
                    ' leaves the method.
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_MKA(ordercode, "700", productData)).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"
                    ' The Kulissen count is a second technical property. It is turned into a
                    ' string before it is compared with Kulissenanzahl.
                    Dim searchKulissen As String = productData.TechnicalPropertiesByIdDict(Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0")).Value.ToString
                    Dim specificVDI71004 As VDI100.VDI71004 = V110(VDIINDEX_MKA(ordercode, "700", productData)).V71004.First(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen)
                    If Not specificVDI71004.IsNothing Then
                        vdiIndex = specificVDI71004.Index
                    End If

            End Select
        Loop Until restart

        Return vdiIndex
    End Function

    ''' <summary>
    ''' Built like Vars_MKA with two differences. The frame index comes from VDIINDEX_XKA's own
    ''' mapping, and the 710 lookups run without first checking tIndex_700.
    ''' </summary>
    Private Function Vars_XKA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, productData As CYSADEX.Business.Product.Objects.IProduct) As Dictionary(Of String, String)
        Dim color1 As Integer, color2 As Integer
        Dim tIndex_160 As Integer = VDIINDEX_XKA(ordercode, "160", productData)
        Dim tIndex_200 As Integer = VDIINDEX_XKA(ordercode, "200", productData)
        Dim tIndex_250 As Integer = VDIINDEX_XKA(ordercode, "250", productData)
        Dim tIndex_260 As Integer = VDIINDEX_XKA(ordercode, "260", productData)
        Dim tIndex_300 As Integer = VDIINDEX_XKA(ordercode, "300", productData)
        Dim tIndex_350 As Integer = VDIINDEX_XKA(ordercode, "350", productData)
        Dim tIndex_360 As Integer = VDIINDEX_XKA(ordercode, "360", productData)
        Dim tIndex_400 As Integer = VDIINDEX_XKA(ordercode, "400", productData)
        Dim tIndex_450 As Integer = VDIINDEX_XKA(ordercode, "450", productData)
        Dim tIndex_460 As Integer = VDIINDEX_XKA(ordercode, "460", productData)
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_XKA(ordercode, "700", productData)
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' These four calls run whatever tIndex_700 is. Each one resolves the 700 row again through
        ' VDIINDEX_MKA on its own.
        tIndex_71001 = VDIINDEX_XKA(ordercode, "710.01", productData)
        tIndex_71002 = VDIINDEX_XKA(ordercode, "710.02", productData)
        tIndex_71003 = VDIINDEX_XKA(ordercode, "710.03", productData)
        tIndex_71004 = VDIINDEX_XKA(ordercode, "710.04", productData)

        If tIndex_71001 > -1 And tIndex_71002 > -1 Then
            Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
            Dim bb As Double = v700.V71001(tIndex_71001).Breite
            Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
            Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
            Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
            Dim s As Double = v700.sArray(18)
            Dim ws As Double = 1
            dic.Add("B", bb.ToString)
            dic.Add("H", hh.ToString)
            dic.Add("L", ll.ToString)
            dic.Add("N", n.ToString)
            dic.Add("S", s.ToString)
            dic.Add("WS", ws.ToString)
            dic.Add("FARBE1", color1.ToString)
            dic.Add("FARBE2", color2.ToString)
            dic.Add("VDIIND", tIndexString)

        End If

        Return dic
    End Function
    ''' <summary>
    ''' Only the frame record differs from MKA: option values 100, 200 and 300 map to 1, 2 and 3. So
    ''' "300" gives 3 here, while VDIINDEX_MKA would leave -1.
    ''' </summary>
    Private Function VDIINDEX_XKA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String, productData As CYSADEX.Business.Product.Objects.IProduct) As Integer
        Dim vdiIndex As Integer = -1
        Dim restart As Boolean

        Do
            restart = True

            Select Case recordType
                Case "400"
                    Select Case ordercode.GetOptionByReference("01", "01").CurrentPresentation
                        Case "100"
                            vdiIndex = 1
                        Case "200"
                            vdiIndex = 2
                        Case "300"
                            vdiIndex = 3
                    End Select
                Case Else
                    ' Every other record type, including 700 and the four 710 types, is delegated
                    ' unchanged with productData passed through. The width and Kulissen lookups
                    ' therefore still read the product's technical properties.
                    vdiIndex = VDIINDEX_MKA(ordercode, recordType, productData)
            End Select
        Loop Until restart

        Return vdiIndex
    End Function

    ''' <summary>
    ''' Builds its own dictionary instead of using CopyIndexToDic. It holds DN, L, RD, RDA, RDI, the
    ''' raw 700 index as I70 and a seven-slot index string. Of the 710 types only 710.03 has a
    ''' branch in VDIINDEX_CF, so length is the only value taken from a sub-row.
    ''' </summary>
    Private Function Vars_CF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_CF(ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_CF(ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_CF(ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_CF(ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_CF(ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_CF(ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_CF(ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_CF(ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_CF(ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_CF(ordercode, "460")
        Dim tIndex_700 As Integer = VDIINDEX_CF(ordercode, "700")
        Dim tIndex_71001 As Integer = VDIINDEX_CF(ordercode, "710.01")
        Dim tIndex_71002 As Integer = VDIINDEX_CF(ordercode, "710.02")
        Dim tIndex_71003 As Integer = VDIINDEX_CF(ordercode, "710.03")
        Dim tIndex_71004 As Integer = VDIINDEX_CF(ordercode, "710.04")
        ' VDIINDEX_CF finds the 700 row with First and no Any test. A product name missing from
        ' V700 therefore throws during the lookup above, before this line runs.
        Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
        Dim rda As Double, rdi As Double
        ' DN, B and S are entries 9, 10 and 11 of the 700 row's sArray.
        Dim dn As Double = v700.sArray(9)
        Dim rd As Double, l As Double
        Dim b As Double = v700.sArray(10)
        Dim s As Double = v700.sArray(11)
        ' RD is half of B, RDA is half of S, and RDI is one more than RDA. For example, B = 250
        ' and S = 200 give RD 125, RDA 100 and RDI 101.
        l = v700.V71003(tIndex_71003).Einbaulaenge : rd = b / 2 : rda = s / 2 : rdi = rda + 1
        ' Each of the first seven record indices is written as three digits when positive and as
        ' "???" otherwise. For CF only 300 can be positive, so attachment "VD2" (index 2) gives
        ' "???/???/???/???/002/???/???".
        Dim tIndexString As String = $"{If(tIndex_160 > 0, tIndex_160.ToString("000"), "???")}/{If(tIndex_200 > 0, tIndex_200.ToString("000"), "???")}/{If(tIndex_250 > 0, tIndex_250.ToString("000"), "???")}/{If(tIndex_260 > 0, tIndex_260.ToString("000"), "???")}/{If(tIndex_300 > 0, tIndex_300.ToString("000"), "???")}/{If(tIndex_350 > 0, tIndex_350.ToString("000"), "???")}/{If(tIndex_360 > 0, tIndex_360.ToString("000"), "???")}"
        ' I70 carries the 700 index unformatted, unlike the zero-padded values inside VDIIND.
        Return New Dictionary(Of String, String) From {{"DN", dn.ToString}, {"L", l.ToString}, {"RD", rd.ToString}, {"RDA", rda.ToString}, {"RDI", rdi.ToString}, {"I70", tIndex_700.ToString}, {"VDIIND", tIndexString}}

    End Function
    ''' <summary>
    ''' Resolves only 300, 400, 700 and 710.03 for the CF and CS series. Every other record type
    ''' returns -1 after a single pass.
    ''' </summary>
    Private Function VDIINDEX_CF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim restart As Boolean

        Do
            restart = True

            Select Case recordType

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    ' Array.IndexOf returns the list position. "000" gives 1, "VD2" 2, "AS2" 3,
                    ' "BK2" 4, and an unlisted attachment -1. Because the list begins with an
                    ' empty string, the real codes start at 1.
                    vdiIndex = Array.IndexOf({"", "000", "VD2", "AS2", "BK2"}, ordercode.GetOptionByReference("04", "01").CurrentPresentation)

                Case "350"

                Case "360"

                Case "400"
                    ' The frame is matched by substring: "050" gives 1 and "025" gives 2. When
                    ' both occur, the later test runs last and the result is 2.
                    With ordercode.GetOptionByReference("01", "01").CurrentPresentation
                        If .Contains("050") Then vdiIndex = 1
                        If .Contains("025") Then vdiIndex = 2
                    End With

                Case "450"

                Case "460"

                Case "700"
                    ' The CF product name appends a slash and option 02/01 after SerieAlias and
                    ' frame. For example, alias "CF", frame "050" and 02/01 "315" give
                    ' "CF050/315".
                    Dim searchProduct As String = $"{ordercode.SerieAlias}{ordercode.GetOptionByReference("01", "01").CurrentPresentation}/{ordercode.GetOptionByReference("02", "01").CurrentPresentation}"
                    Dim specificVDI700 As VDI100.VDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"

                Case "710.02"

                Case "710.03"
                    ' The length from option 02/03 is searched in the V71003 list of the 700 row
                    ' that the recursive call resolves.
                    Dim searchEinbaulaenge As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_CF(ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"

            End Select
        Loop Until restart

        Return vdiIndex
    End Function

    ''' <summary>
    ''' Shared by the CA, CB and CAH series. It resolves indices through VDIINDEX_CA, then takes DN
    ''' and S from the 700 row and the counts and radii from that row's first V730 entry. The length
    ''' is shortened and a plate thickness chosen from the attachment and frame indices.
    ''' </summary>
    Private Function Vars_CA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_CA(ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_CA(ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_CA(ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_CA(ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_CA(ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_CA(ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_CA(ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_CA(ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_CA(ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_CA(ordercode, "460")
        Dim tIndex_700 As Integer = VDIINDEX_CA(ordercode, "700")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        ' These lookups run after the index dictionary and string were built, so their results
        ' never appear in VDIIND. Only the length index is read below.
        tIndex_71001 = VDIINDEX_CA(ordercode, "710.01")
        tIndex_71002 = VDIINDEX_CA(ordercode, "710.02")
        tIndex_71003 = VDIINDEX_CA(ordercode, "710.03")
        tIndex_71004 = VDIINDEX_CA(ordercode, "710.04")

        ' tIndex_700 comes from VDIINDEX_CA, which tries the exact product name and then a
        ' diameter match. It stays -1 only when both fail.
        Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
        Dim dn As Double = v700.sArray(9)
        Dim b As Double = v700.sArray(10)
        Dim s As Double = v700.sArray(11)
        ' N is entry 3 of V730 element 1. Entries 4, 5 and 6 go through CInt, so they are rounded
        ' to whole numbers before being stored as Double and halved.
        Dim l As Double = v700.V71003(tIndex_71003).Einbaulaenge : Dim v05 As Integer = v700.V730(1).sArray(3) : Dim v06 As Double = CInt(v700.V730(1).sArray(4)) : Dim v07 As Double = CInt(v700.V730(1).sArray(5)) : Dim v08 As Double = CInt(v700.V730(1).sArray(6))
        Dim rk As Double
        ' RK is half of the rounded V730 entry 4. For example, an entry of 315 gives 157.5.
        rk = v06 / 2
        Dim rd As Double
        rd = s / 2
        Dim pdicke As Double
        ' Plate thickness defaults to 100 and drops to 50 when the frame index is 2, that is, when
        ' the frame option contains "050".
        pdicke = 100
        If tIndex_400 = 2 Then pdicke = 50
        ' Attachment index 2 ("VF1") shortens L by 10 and index 3 ("VF2") by 20. For example, a
        ' length of 1000 with "VF2" becomes 980. Other attachments leave L unchanged.
        If tIndex_300 = 2 Then : l -= 10
        ElseIf tIndex_300 = 3 Then : l -= 20
        End If

        dic.Add("DN", dn.ToString)
        dic.Add("L", l.ToString)
        dic.Add("PDICKE", pdicke.ToString)
        dic.Add("RD", rd.ToString)
        dic.Add("N", v05.ToString)
        dic.Add("RK", rk.ToString)
        ' B and S in the output are the rounded V730 entries 5 and 6.
        dic.Add("B", v07.ToString)
        dic.Add("S", v08.ToString)
        dic.Add("VDIIND", tIndexString)
        Return dic
    End Function
    ''' <summary>
    ''' Resolves 300, 400, 700 and 710.03 for the CA family. Every other record type returns -1.
    ''' </summary>
    Private Function VDIINDEX_CA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    ' Attachment list for CA: "000" gives 1, "VF1" 2, "VF2" 3 and "VD2" 4. Vars_CA
                    ' shortens the length only for 2 and 3.
                    vdiIndex = Array.IndexOf({"", "000", "VF1", "VF2", "VD2"}, ordercode.GetOptionByReference("04", "01").CurrentPresentation)

                Case "350"

                Case "360"

                Case "400"
                    ' Substring test on the frame option: "100" gives 1 and "050" gives 2, and the
                    ' later test wins when both occur.
                    With ordercode.GetOptionByReference("01", "01").CurrentPresentation
                        If .Contains("100") Then vdiIndex = 1
                        If .Contains("050") Then vdiIndex = 2
                    End With

                Case "450"

                Case "460"

                Case "700"
                    ' First pass: exact product name made of SerieAlias, frame, a slash and option
                    ' 02/01. The scan stops at the first non-null row with that name.
                    Dim serieOrderCode = $"{ordercode.SerieAlias}{ordercode.GetOptionByReference("01", "01").CurrentPresentation}/{ordercode.GetOptionByReference("02", "01").CurrentPresentation}"
                    For Each v700Product In V110.V700
                        If (v700Product IsNot Nothing) AndAlso (v700Product.Produktname = serieOrderCode) Then
                            vdiIndex = v700Product.Index
                            Exit For
                        End If
                    Next
                    ' Fallback when no name matched: option 02/01 is compared with each row's
                    ' nominal size. For CAH-2014 the comparison is with Nenndurchmesser and the
                    ' scan continues, so the last matching row wins. Other series compare the
                    ' second x-separated part of Nenngroesse and stop at the first match; for
                    ' example, "400x315" matches "315".
                    If vdiIndex = -1 Then
                        Dim nenndurchmesser = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                        For Each v700Product In V110.V700
                            If v700Product IsNot Nothing Then
                                If ordercode.Serie = "CAH-2014" Then
                                    If v700Product.Nenndurchmesser = nenndurchmesser Then
                                        vdiIndex = v700Product.Index
                                    End If
                                ElseIf v700Product.Nenngroesse.Split("x"c)(1) = nenndurchmesser Then
                                    vdiIndex = v700Product.Index
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                Case "710.01"

                Case "710.02"

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                    ' The length row's Index is taken directly from First. An unknown length
                    ' therefore throws InvalidOperationException instead of leaving -1.
                    vdiIndex = V110(VDIINDEX_CA(ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge).Index

                Case "710.04"

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Works like Vars_CA but without plate thickness or length shortening. L is the raw length row
    ''' value, V730 entries 4 to 6 are halved into RD1, RD2 and RB, and entry 7 becomes S without
    ''' halving.
    ''' </summary>
    Private Function Vars_CAK(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_CAK(ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_CAK(ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_CAK(ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_CAK(ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_CAK(ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_CAK(ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_CAK(ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_CAK(ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_CAK(ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_CAK(ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_CAK(ordercode, "700")
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        tIndex_71001 = VDIINDEX_CAK(ordercode, "710.01")
        tIndex_71002 = VDIINDEX_CAK(ordercode, "710.02")
        tIndex_71003 = VDIINDEX_CAK(ordercode, "710.03")
        tIndex_71004 = VDIINDEX_CAK(ordercode, "710.04")

        Dim v700 As VDI100.VDI700 = Me.V110(tIndex_700)
        Dim dn As Double = v700.sArray(9)
        ' BN and HN are entries 10 and 11 of the 700 row's sArray. RD is half of HN and RDA half
        ' of BN; for example, BN 500 and HN 300 give RDA 250 and RD 150.
        Dim bn As Double = v700.sArray(10)
        Dim hn As Double = v700.sArray(11)
        ' As in Vars_CA, N is an Integer, and entries 4 to 7 are rounded through CInt before being
        ' held as Double.
        Dim b_ As Double = v700.V71003(tIndex_71003).Einbaulaenge : Dim v05 As Integer = v700.V730(1).sArray(3) : Dim v06 As Double = CInt(v700.V730(1).sArray(4)) : Dim v07 As Double = CInt(v700.V730(1).sArray(5)) : Dim v08 As Double = CInt(v700.V730(1).sArray(6)) : Dim v09 As Double = CInt(v700.V730(1).sArray(7))
        Dim rd As Double, rda As Double
        rd = hn / 2
        rda = bn / 2
        ' The halving acts on the already rounded values. For example, an entry of 201.4 first
        ' becomes 201 and then 100.5.
        v06 = v06 / 2 'hoehe
        v07 = v07 / 2
        v08 = v08 / 2
        dic.Add("DN", dn.ToString)
        dic.Add("L", b_.ToString)
        dic.Add("RD", rd.ToString)
        dic.Add("RDA", rda.ToString)
        dic.Add("N", v05.ToString)
        dic.Add("RD1", v06.ToString)
        dic.Add("RD2", v07.ToString)
        dic.Add("RB", v08.ToString)
        dic.Add("S", v09.ToString)

        dic.Add("VDIIND", tIndexString)

        Return dic
    End Function
    ''' <summary>
    ''' Resolves only 300, 700 and 710.03 for CAK. The frame record 400 has no branch, so tIndex_400
    ''' is always -1 for this series.
    ''' </summary>
    Private Function VDIINDEX_CAK(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    ' A shorter attachment list than for CA: "000" gives 1 and "VF2" gives 2, so
                    ' "VF1" yields -1 here.
                    vdiIndex = Array.IndexOf({"", "000", "VF2"}, ordercode.GetOptionByReference("04", "01").CurrentPresentation)

                Case "350"

                Case "360"

                Case "400"

                Case "450"

                Case "460"

                Case "700"
                    ' The CAK product name has no frame part, only SerieAlias, a slash and option
                    ' 02/01.
                    Dim searchProduct As String = $"{ordercode.SerieAlias}/{ordercode.GetOptionByReference("02", "01").CurrentPresentation}"
                    Dim specificVDI700 As VDI100.VDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    If Not specificVDI700.IsNothing Then vdiIndex = specificVDI700.Index

                    ' Second pass: option 02/01 is compared with the second x-separated part of
                    ' each Nenngroesse, and the first match is taken.
                    If vdiIndex = -1 Then
                        Dim nenndurchmesser = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                        For Each v700Product In V110.V700
                            If (v700Product IsNot Nothing) AndAlso (v700Product.Nenngroesse.Split("x"c)(1) = nenndurchmesser) Then
                                vdiIndex = v700Product.Index
                                Exit For
                            End If
                        Next
                    End If

                Case "710.01"

                Case "710.02"

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_CAK(ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"

            End Select
        Loop Until restart

        Return vdiIndex
    End Function

    ''' <summary>
    ''' Stores the given VDI110 instance in V110. Every lookup, file name builder and CheckV720
    ''' reads the tables through it.
    ''' </summary>
    Public Sub New(Value As VDI110)
        V110 = Value
    End Sub
    ''' <summary>
    ''' Without product data the geometry is built from the order code alone.
    ''' </summary>
    Public Overrides Function CreateVDIGeometrie(_Ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As VDI_Geometrie
        Return CreateVDIGeometrie(_Ordercode, Nothing)
    End Function

    ''' <summary>
    ''' Keeps the base signature by forwarding without product data. The three-argument overload
    ''' below then decides between the new order code path and the legacy one.
    ''' </summary>
    Protected Overrides Function GeoMetrie(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, vdi800 As String) As Dictionary(Of String, String)
        Return GeoMetrie(ordercode, vdi800, Nothing)
    End Function
    ''' <summary>
    ''' Works in this order: variables from GeoMetrie, an index map from CopyVarsToIndex, a template
    ''' list (one 970 name from CheckV720, then the 900 names from Getfiles), merged template lines,
    ''' and variable replacement. Geo is assigned only when variables were found and at least one
    ''' file name was listed. Otherwise its earlier value is returned.
    ''' </summary>
    Public Overloads Function CreateVDIGeometrie(_Ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, productData As CYSADEX.Core.Model.Positions.IProductData) As VDI_Geometrie
        Dim _Files As New List(Of String)
        Dim Vars_VDI As Dictionary(Of String, String) = Nothing
        Dim SerieName As String = VDI_GetProductType(_Ordercode)
        ' Templates are read from a folder per series: the application startup path, then Data,
        ' VDI and the name from VDI_GetProductType.
        Dim PathVDI14 As String = IO.Path.Combine(IO.Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IEnvironmentService)().ApplicationStartupPath.FullName, "Data", "VDI"), SerieName)

        Dim V_Var As New Dictionary(Of eVDIIndex, Integer)

        If _Ordercode.VDI800.Length > 0 Then
            Dim v800 = V110.V800(_Ordercode.VDI800)
        End If
        ' The current culture is saved and replaced with en-US, so every Double.ToString in the
        ' builders writes a dot as decimal separator into the template values. The Finally block
        ' puts the saved culture back.
        Dim language As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try
            Vars_VDI = GeoMetrie(_Ordercode, _Ordercode.VDI800, productData)
            ' GeoMetrie returns Nothing for an empty or unknown series. In that case, or with an
            ' empty dictionary, no file is read and Geo is not assigned.
            If Not Vars_VDI.IsNothing AndAlso Vars_VDI.Count > 0 Then
                V_Var = CopyVarsToIndex(Vars_VDI)

                _Files = New List(Of String)
                ' The 970 template is considered only when the 700 index is above 0. CheckV720
                ' then narrows that row's V720 entries to one.
                Dim tIndex_700 As Integer = V_Var(VDI.eVDIIndex.I700)
                If tIndex_700 > 0 Then
                    Dim tIndex_720 As Integer = CheckV720(V_Var)
                    If tIndex_720 > 0 Then
                        ' The 970 name is Blatt, "-970-" and reference 0 of the chosen V720 row.
                        ' It is added before the Getfiles names, so tempPath_970 is already set
                        ' when the 900 files are scanned for 920 lines.
                        _Files.Add($"{Me.V110.Blatt}-970-{Me.V110(tIndex_700).V720(tIndex_720).Verweis(0).ToString}")
                    End If
                End If
                _Files.AddRange(Getfiles(V_Var))

                Dim tempPath As String = String.Empty
                Dim tempPath_970 As String = String.Empty
                Dim tempPath_90 As String = String.Empty
                Dim tempLines As New List(Of String)
                Dim tempLines90 As New List(Of String)
                If _Files.Count > 0 Then
                    For Each FileName As String In _Files
                        tempPath = IO.Path.Combine(PathVDI14, FileName)
                        ' Stop breaks into an attached debugger when a listed file is missing.
                        ' Without a debugger the next test simply skips the file.
                        If IO.File.Exists(tempPath) = False AndAlso System.Diagnostics.Debugger.IsAttached Then Stop
                        If IO.File.Exists(tempPath) Then
                            ' The file name prefix decides the handling. Names starting with
                            ' Blatt-970 contribute their lines directly, while the others are only
                            ' scanned for 920 lines.
                            Select Case (FileName.StartsWith($"{Me.V110.Blatt}-970"))
                                Case True
                                    tempPath_970 = tempPath
                                    ' Lines are read as windows-1252. tempLines keeps growing
                                    ' across every 970 file in the list.
                                    tempLines.AddRange(IO.File.ReadAllLines(tempPath, Text.Encoding.GetEncoding("windows-1252")).ToList)
                                    tempLines = ApplySurfaceAndColour(tempLines, Vars_VDI, _RalFarbe)
                                    Dim geoFiles As New List(Of String)
                                    For Each li In tempLines
                                        ' A line containing ";RFER;" names another part. Field 16
                                        ' after splitting on ";" is appended to "Blatt-970-" and
                                        ' placed in the series folder. Only the lines present at
                                        ' this point are scanned, so references inside the parts
                                        ' appended below are not followed.
                                        If li.Contains(";RFER;") Then geoFiles.Add(String.Format(IO.Path.Combine(PathVDI14, $"{Me.V110.Blatt}-970-{li.Split(";"c)(16)}")))
                                    Next
                                    ' Referenced parts that do not exist are skipped. Existing
                                    ' ones are read, passed through ApplySurfaceAndColour and
                                    ' appended after the lines already collected.
                                    For Each f In geoFiles
                                        If IO.File.Exists(f) Then
                                            Dim lines As List(Of String)
                                            ' f already holds a rooted path, so Path.Combine
                                            ' returns it unchanged.
                                            lines = IO.File.ReadAllLines(IO.Path.Combine(PathVDI14, f), Text.Encoding.GetEncoding("windows-1252")).ToList
                                            lines = ApplySurfaceAndColour(lines, Vars_VDI, _RalFarbe)
                                            tempLines.AddRange(lines)
                                        End If
                                    Next
                                Case False
                                    ' Only names starting with Blatt-90 are opened here. Any other
                                    ' name that is not a 970 file is ignored.
                                    Select Case FileName.StartsWith($"{Me.V110.Blatt}-90")
                                        Case True
                                            Dim tLines() As String = New String() {}
                                            tLines = IO.File.ReadAllLines(tempPath, Text.Encoding.GetEncoding("windows-1252"))
                                            For Each line In tLines
                                                ' A 920 line qualifies when its field 3 appears
                                                ' anywhere in the path of the 970 file processed
                                                ' earlier.
                                                If line.StartsWith("920") AndAlso tempPath_970.Contains(line.Split(";"c)(3)) Then
                                                    Dim lineInsert As New List(Of String) From {line}
                                                    ' The qualifying 920 line is placed in front of
                                                    ' everything collected so far. When several lines
                                                    ' qualify, the one processed last ends up first.
                                                    lineInsert.AddRange(tempLines.ToList)
                                                    tempLines = lineInsert
                                                    ' Field 2 of the 920 line names a further part. For
                                                    ' example, field 2 "12" gives Blatt-970-12 in the
                                                    ' series folder, and its lines are appended at the
                                                    ' end after ApplySurfaceAndColour.
                                                    tempPath_90 = IO.Path.Combine(PathVDI14, $"{Me.V110.Blatt}-970-{"{0}".Replace("{0}", line.Split(";"c)(2))}")
                                                    If IO.File.Exists(tempPath_90) AndAlso IO.File.Exists(tempPath_90) Then
                                                        tempLines90 = IO.File.ReadAllLines(tempPath_90, Text.Encoding.GetEncoding("windows-1252")).ToList
                                                        tempLines90 = ApplySurfaceAndColour(tempLines90, Vars_VDI, _RalFarbe)
                                                        tempLines.AddRange(tempLines90.ToList)
                                                    End If
                                                End If
                                            Next
                                    End Select
                            End Select

                        End If
                    Next
                    ' The merged lines, with any 920 lines at the front, go through ReplaceVars
                    ' with the variables from GeoMetrie. The wrapped result becomes Geo.
                    Geo = New VDI_Geometrie(VDI.ReplaceVars(tempLines, Vars_VDI))
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Restores the caller's culture on every exit path, including when the Catch block
            ' rethrows.
            Threading.Thread.CurrentThread.CurrentCulture = language
        End Try
        Return Geo
    End Function
    ''' <summary>
    ''' Picks one V720 entry of the current 700 row by narrowing the non-null candidates step by
    ''' step with the record indices, then returns its Index, or -1 when none is left. A step
    ''' applies only when its record index is above 0 and more than one candidate has a nonzero
    ''' reference in that slot. A slot used by at most one candidate therefore leaves the set
    ''' unchanged.
    ''' </summary>
    Protected Overrides Function CheckV720(Index As Dictionary(Of eVDIIndex, Integer)) As Integer
        Dim v720 As Integer
        Dim i700 As Integer = Index(eVDIIndex.I700)

        ' Null entries are dropped first. Where is deferred, so each later Count and Any re-runs
        ' the whole chain of filters built so far.
        Dim results As IEnumerable(Of VDI100.VDI720) = V110(i700).V720.Where(Function(p) Not p Is Nothing)

        If results.IsNothing Then
            v720 = -1
        Else
            ' Einzelplatten
            If results.Count > 1 Then
                ' Plates: slot 1 is compared with the 160 index, but only while more than one
                ' candidate remains.
                If Index(eVDIIndex.I160) > 0 Then
                    If results.Where(Function(p) p.Verweis(1) > 0).Count > 1 Then results = results.Where(Function(p) p.Verweis(1) = Index(eVDIIndex.I160))
                End If
            End If
            ' Einzelstreben
            If Index(eVDIIndex.I200) > 0 Then
                ' Struts use slot 2. The web filter on slot 3 runs only when the strut filter was
                ' applied, so a 250 index on its own never narrows the set.
                If results.Where(Function(p) p.Verweis(2) > 0).Count > 1 Then
                    results = results.Where(Function(p) p.Verweis(2) = Index(eVDIIndex.I200))
                    ' Einzelsteg
                    If Index(eVDIIndex.I250) > 0 Then
                        If results.Where(Function(p) p.Verweis(3) > 0).Count > 1 Then results = results.Where(Function(p) p.Verweis(3) = Index(eVDIIndex.I250))
                    End If
                End If
            End If
            ' Slot 5 follows the 300 index. For example, with candidates whose slot 5 values are 1
            ' and 2 and a 300 index of 2, only the second candidate remains.
            If Index(eVDIIndex.I300) > 0 Then
                If results.Where(Function(p) p.Verweis(5) > 0).Count > 1 Then results = results.Where(Function(p) p.Verweis(5) = Index(eVDIIndex.I300))
            End If
            ' Slot 8 follows the 400 index under the same rule. A filter that leaves no candidate
            ' makes the method return -1.
            If Index(eVDIIndex.I400) > 0 Then
                If results.Where(Function(p) p.Verweis(8) > 0).Count > 1 Then results = results.Where(Function(p) p.Verweis(8) = Index(eVDIIndex.I400))
            End If
            If results.IsNothing OrElse Not results.Any Then
                v720 = -1

            Else
                ' At least one row survived the filters here, since an empty set gives -1 above.
                v720 = results.ElementAtOrDefault(0).Index
            End If
        End If
        Return v720
    End Function

    ''' <summary>
    ''' Lists the 900 template names for the records whose index is above 0, in the order 160, 200,
    ''' 250, 300, 400, 450, 500. Each name is V110("00"), "-900-" and the GetVariante of entry 1 of
    ''' the record's first sub-list. A name is added only when the record, that sub-list and entry 1
    ''' are all present.
    ''' </summary>
    Protected Overrides Function Getfiles(DicIndex As Dictionary(Of eVDIIndex, Integer)) As List(Of String)
        Dim _Files As New List(Of String)
        ' An index of 0 or -1 skips the record, so record types the lookups left at -1 contribute
        ' no template.
        If DicIndex(eVDIIndex.I160) > 0 Then
            If Not V110.V160(DicIndex(eVDIIndex.I160)).IsNothing AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)).V16001.IsNothing AndAlso V110.V160(DicIndex(eVDIIndex.I160)).V16001.Length > 0 AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)).V16001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V160(DicIndex(eVDIIndex.I160)).V16001(1).GetVariante}")
        End If
        If DicIndex(eVDIIndex.I200) > 0 Then
            If Not V110.V200(DicIndex(eVDIIndex.I200)).IsNothing AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V20001.IsNothing AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V20001.Length > 0 AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).GetVariante}")
            ' The 250 record is read from under the 200 record, so it is listed only when the 200
            ' index is also above 0.
            If DicIndex(eVDIIndex.I250) > 0 Then
                If Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).IsNothing AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001.IsNothing AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001.Length > 0 AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1).GetVariante}")
            End If
        End If
        If DicIndex(eVDIIndex.I300) > 0 Then
            If Not V110.V300(DicIndex(eVDIIndex.I300)).IsNothing AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).V30001.IsNothing AndAlso V110.V300(DicIndex(eVDIIndex.I300)).V30001.Length > 0 AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).GetVariante}")
        End If
        If DicIndex(eVDIIndex.I400) > 0 Then
            If Not V110.V400(DicIndex(eVDIIndex.I400)).IsNothing AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V40001.IsNothing AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V40001.Length > 0 AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V40001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V400(DicIndex(eVDIIndex.I400)).V40001(1).GetVariante}")
            ' In the same way, the 450 record hangs under the 400 record and needs a positive 400
            ' index.
            If DicIndex(eVDIIndex.I450) > 0 Then
                If Not V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).IsNothing AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001.IsNothing AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001.Length > 0 AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001(1).GetVariante}")
            End If
        End If

        ' Record 500 is listed like the others whenever DicIndex carries a positive I500.
        If DicIndex(eVDIIndex.I500) > 0 Then
            If Not V110.V500(DicIndex(eVDIIndex.I500)).IsNothing AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V50001.IsNothing AndAlso V110.V500(DicIndex(eVDIIndex.I500)).V50001.Length > 0 AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V50001(1).IsNothing Then _Files.Add($"{V110("00")}-900-{V110.V500(DicIndex(eVDIIndex.I500)).V50001(1).GetVariante}")
        End If

        Return _Files
    End Function
    ''' <summary>
    ''' Returns the same list instance unchanged, so neither the variables nor the RAL number alter
    ''' this part's templates.
    ''' </summary>
    Protected Overrides Function ApplySurfaceAndColour(Lines As List(Of String), VDI_Vars As Dictionary(Of String, String), sRalNummer As String) As List(Of String)
        Return Lines
    End Function
    ''' <summary>
    ''' When IsNewOrderCode is set, the order code is unwrapped to its NewOrdercode and handed to
    ''' TryGetVariables, and a known series returns at once. Otherwise, or when the new series is
    ''' unknown, the legacy switch on the exact Serie string runs. An empty or unlisted series
    ''' returns Nothing.
    ''' </summary>
    Protected Overloads Function GeoMetrie(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, vdi800 As String, productData As CYSADEX.Core.Model.Positions.IProductData) As Dictionary(Of String, String)
        Dim result As Dictionary(Of String, String) = Nothing
        If ordercode.IsNewOrderCode Then
            Dim varsFromNewOrdercode As Dictionary(Of String, String) = Nothing
            ' The cast expects every new order code to arrive as an OrdercodeAdapter. Any other
            ' implementation raises InvalidCastException.
            Dim newOrdercode As CYSADEX.Core.Model.IOC.IOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
            If TryGetVariables(newOrdercode, varsFromNewOrdercode, productData) Then
                Return varsFromNewOrdercode
            End If
        End If

        ' Legacy names are compared case-sensitively and without the year suffix, except
        ' "CAH-2014". CB shares Vars_CA and CS shares Vars_CF.
        Select Case ordercode.Serie
            Case ""
                result = Nothing
            Case "MSA"
                result = Vars_MSA(V110, ordercode)
            Case "XSA"
                result = Vars_XSA(V110, ordercode)
            Case "MKA"
                result = Vars_MKA(V110, ordercode)
            Case "XKA"
                result = Vars_XKA(V110, ordercode)
            Case "CA", "CAH-2014"
                result = Vars_CA(V110, ordercode)
            Case "CB"
                result = Vars_CA(V110, ordercode)
            Case "CF"
                result = Vars_CF(V110, ordercode)
            Case "CS"
                result = Vars_CF(V110, ordercode)
            Case "CAK"
                result = Vars_CAK(V110, ordercode)
        End Select

        Return result
    End Function
    ''' <summary>
    ''' Legacy counterpart of the MSA builder. It uses the same RB and RD switch and the same size
    ''' keys, but every index comes from parsing the Serie and Size parts in VDIINDEX_MSA.
    ''' </summary>
    Private Function Vars_MSA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_MSA(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_MSA(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_MSA(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_MSA(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_MSA(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_MSA(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_MSA(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_MSA(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_MSA(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_MSA(V110, ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_MSA(V110, ordercode, "700")
        Dim tIndex_71001 As Integer = VDIINDEX_MSA(V110, ordercode, "710.01")
        Dim tIndex_71002 As Integer = VDIINDEX_MSA(V110, ordercode, "710.02")
        Dim tIndex_71003 As Integer = VDIINDEX_MSA(V110, ordercode, "710.03")
        Dim tIndex_71004 As Integer = VDIINDEX_MSA(V110, ordercode, "710.04")
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' Width and height come from the x-separated Size part. For example, "300x600x1000"
        ' resolves width 300 and height 600 before this test, and length 1000.
        If tIndex_71001 > -1 And tIndex_71002 > -1 Then
            Dim v700 As VDI100.VDI700 = V110(tIndex_700)
            Dim bb As Double = v700.V71001(tIndex_71001).Breite
            Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
            Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
            Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
            Dim s As Double = v700.sArray(18)
            Dim rd As Double, rb As Double = 30
            rd = 1 : If tIndex_300 = 2 Then : rb = 35 : rd = 3 : End If
            Dim ws As Double = 1
            dic.Add("B", bb.ToString)
            dic.Add("H", hh.ToString)
            dic.Add("L", ll.ToString)
            dic.Add("N", n.ToString)
            dic.Add("S", s.ToString)
            dic.Add("RD", rd.ToString)
            dic.Add("RB", rb.ToString)
            dic.Add("WS", ws.ToString)
            dic.Add("VDIIND", tIndexString)
        End If

        Return dic
    End Function
    ''' <summary>
    ''' Parses the Serie part split on "-". Element 0 is the product name and frame code, element 2
    ''' is the Kulissen count, and the last element carries the execution in its first character and
    ''' the filter mat in its second. For example, "MSA100-A-4-PF" gives frame 1, product "MSA100",
    ''' Kulissen "4", execution 1 and filter mat 1.
    ''' </summary>
    Private Function VDIINDEX_MSA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1

        ' The split is done once per call, before the record type is examined. A Serie without "-"
        ' yields a single element, which then serves as element 0 and as the last element.
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean
        Do
            restart = True

            Select Case Satzart

                Case "160"
                ' Profilart

                Case "200" ' wange (nur für mauerkasten)
                    ' Fixed at 1, like 250 below, in the legacy path as well.
                    vdiIndex = 1

                Case "250"
                    vdiIndex = 1

                Case "260"

                Case "300" ' ausführung
                    ' The first character of the last element is compared: "P" gives 1, "W" gives
                    ' 2, and anything else leaves -1.
                    If orderCodeParts.Last()(0) = "P" Then vdiIndex = 1
                    If orderCodeParts.Last()(0) = "W" Then vdiIndex = 2

                Case "350"

                Case "360"

                Case "400" ' rahmen
                    ' Only the exact codes "MSA100" and "MSA200" are recognised, giving 1 and 2.
                    Select Case orderCodeParts(0)
                        Case "MSA100"
                            vdiIndex = 1
                        Case "MSA200"
                            vdiIndex = 2
                    End Select

                Case "450" ' filtermatte
                    ' The filter mat is the second character of the last element. An element of a
                    ' single character throws IndexOutOfRangeException here.
                    If orderCodeParts.Last()(1) = "F" Then vdiIndex = 1
                    If orderCodeParts.Last()(1) = "L" Then vdiIndex = 2

                Case "460"

                Case "700"
                    ' The product name is Serie element 0 as it stands, for example "MSA100", with
                    ' no alias or size added.
                    Dim searchProduct As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(0)
                    Dim specificVDI700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct) Then
                        specificVDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    End If
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"
                    ' The Size part split on "x" gives the width at element 0, converted to
                    ' Double, the height at element 1 and the length at element 2.
                    Dim searchBreite As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)
                    Dim specificVDI71001 As VDI100.VDI71001 = Nothing
                    ' The 700 index is resolved once into a local and tested for -1 before V110 is
                    ' indexed. An unknown product therefore leaves the width at -1.
                    Dim vdiIndex700 As Integer = VDIINDEX_MSA(V110, ordercode, "700")
                    If vdiIndex700 > -1 AndAlso V110(vdiIndex700).V71001.Any(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite) Then
                        specificVDI71001 = V110(vdiIndex700).V71001.First(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite)
                    End If
                    If Not specificVDI71001.IsNothing Then
                        vdiIndex = specificVDI71001.Index
                    End If

                Case "710.02"
                    Dim searchHoehe As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    Dim specificVDI71002 As VDI100.VDI71002 = Nothing
                    Dim vdiIndex700 As Integer = VDIINDEX_MSA(V110, ordercode, "700")
                    If vdiIndex700 > -1 AndAlso V110(vdiIndex700).V71002.Any(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe) Then
                        specificVDI71002 = V110(vdiIndex700).V71002.First(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe)
                    End If
                    If Not specificVDI71002.IsNothing Then
                        vdiIndex = specificVDI71002.Index
                    End If

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(2)
                    Dim vdiIndex700 As Integer = VDIINDEX_MSA(V110, ordercode, "700")
                    Dim specificVDI71003 As VDI100.VDI71003 = Nothing
                    If vdiIndex700 > -1 Then
                        specificVDI71003 = V110(vdiIndex700).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    End If
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"
                    ' The Kulissen count is Serie element 2. A Serie with fewer than three
                    ' dash-separated parts throws IndexOutOfRangeException here.
                    Dim searchKulissen As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(2)
                    Dim vdiIndex700 As Integer = VDIINDEX_MSA(V110, ordercode, "700")
                    Dim specificVDI71004 As VDI100.VDI71004 = Nothing
                    If vdiIndex700 > -1 Then
                        specificVDI71004 = V110(vdiIndex700).V71004.First(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen)
                    End If
                    If Not specificVDI71004.IsNothing Then
                        vdiIndex = specificVDI71004.Index
                    End If

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Legacy CAK builder with the same derived values as the IOrderCode version. Its indices come
    ''' from the Serie, Size and Attachment parts.
    ''' </summary>
    Private Function Vars_CAK(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_CAK(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_CAK(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_CAK(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_CAK(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_CAK(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_CAK(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_CAK(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_CAK(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_CAK(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_CAK(V110, ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_CAK(V110, ordercode, "700")
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        tIndex_71001 = VDIINDEX_CAK(V110, ordercode, "710.01")
        tIndex_71002 = VDIINDEX_CAK(V110, ordercode, "710.02")
        tIndex_71003 = VDIINDEX_CAK(V110, ordercode, "710.03")
        tIndex_71004 = VDIINDEX_CAK(V110, ordercode, "710.04")

        Dim v700 As VDI100.VDI700 = V110(tIndex_700)
        Dim dn As Double = v700.sArray(9)
        Dim bn As Double = v700.sArray(10)
        Dim hn As Double = v700.sArray(11)
        Dim b_ As Double = v700.V71003(tIndex_71003).Einbaulaenge : Dim v05 As Integer = v700.V730(1).sArray(3) : Dim v06 As Double = CInt(v700.V730(1).sArray(4)) : Dim v07 As Double = CInt(v700.V730(1).sArray(5)) : Dim v08 As Double = CInt(v700.V730(1).sArray(6)) : Dim v09 As Double = CInt(v700.V730(1).sArray(7))
        Dim rd As Double, rda As Double
        rd = hn / 2
        rda = bn / 2
        v06 = v06 / 2 'hoehe
        v07 = v07 / 2
        v08 = v08 / 2
        dic.Add("DN", dn.ToString)
        dic.Add("L", b_.ToString)
        dic.Add("RD", rd.ToString)
        dic.Add("RDA", rda.ToString)
        dic.Add("N", v05.ToString)
        dic.Add("RD1", v06.ToString)
        dic.Add("RD2", v07.ToString)
        dic.Add("RB", v08.ToString)
        dic.Add("S", v09.ToString)

        dic.Add("VDIIND", tIndexString)

        Return dic
    End Function
    ''' <summary>
    ''' Reads the attachment from its own order code part. The 700 product name is the whole Serie
    ''' part, a slash and the first x-separated Size element.
    ''' </summary>
    Private Function VDIINDEX_CAK(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    ' "000" gives 1 and "VF2" gives 2. An attachment that is not listed leaves -1.
                    vdiIndex = Array.IndexOf({"", "000", "VF2"}, ordercode.Part(Tools.Interchange.eOrderCodePart.Attachment))

                Case "350"

                Case "360"

                Case "400"

                Case "450"

                Case "460"

                Case "700"
                    ' For example, Serie "CAK" and Size "315x500" give "CAK/315". The fallback
                    ' then compares "500" with the second part of each Nenngroesse, and the length
                    ' lookup below also reads "500".
                    Dim searchProduct As String = $"{ordercode.Part(Tools.Interchange.eOrderCodePart.Serie)}/{ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)}"
                    Dim specificVDI700 As VDI100.VDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    If Not specificVDI700.IsNothing Then vdiIndex = specificVDI700.Index

                    If vdiIndex = -1 Then
                        Dim nenndurchmesser = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                        For Each v700Product In V110.V700
                            If (v700Product IsNot Nothing) AndAlso (v700Product.Nenngroesse.Split("x"c)(1) = nenndurchmesser) Then
                                vdiIndex = v700Product.Index
                                Exit For
                            End If
                        Next
                    End If

                Case "710.01"

                Case "710.02"

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_CAK(V110, ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Legacy CF and CS builder. DN, L, RD, RDA, RDI, I70 and the seven-slot index string are
    ''' derived as in the IOrderCode version.
    ''' </summary>
    Private Function Vars_CF(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_CF(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_CF(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_CF(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_CF(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_CF(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_CF(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_CF(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_CF(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_CF(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_CF(V110, ordercode, "460")
        Dim tIndex_700 As Integer = VDIINDEX_CF(V110, ordercode, "700")
        Dim tIndex_71001 As Integer = VDIINDEX_CF(V110, ordercode, "710.01")
        Dim tIndex_71002 As Integer = VDIINDEX_CF(V110, ordercode, "710.02")
        Dim tIndex_71003 As Integer = VDIINDEX_CF(V110, ordercode, "710.03")
        Dim tIndex_71004 As Integer = VDIINDEX_CF(V110, ordercode, "710.04")
        Dim v700 As VDI100.VDI700 = V110(tIndex_700)
        Dim rda As Double, rdi As Double
        Dim dn As Double = v700.sArray(9)
        Dim rd As Double, l As Double
        Dim b As Double = v700.sArray(10)
        Dim s As Double = v700.sArray(11)
        l = v700.V71003(tIndex_71003).Einbaulaenge : rd = b / 2 : rda = s / 2 : rdi = rda + 1
        Dim tIndexString As String = $"{If(tIndex_160 > 0, tIndex_160.ToString("000"), "???")}/{If(tIndex_200 > 0, tIndex_200.ToString("000"), "???")}/{If(tIndex_250 > 0, tIndex_250.ToString("000"), "???")}/{If(tIndex_260 > 0, tIndex_260.ToString("000"), "???")}/{If(tIndex_300 > 0, tIndex_300.ToString("000"), "???")}/{If(tIndex_350 > 0, tIndex_350.ToString("000"), "???")}/{If(tIndex_360 > 0, tIndex_360.ToString("000"), "???")}"
        Return New Dictionary(Of String, String) From {{"DN", dn.ToString}, {"L", l.ToString}, {"RD", rd.ToString}, {"RDA", rda.ToString}, {"RDI", rdi.ToString}, {"I70", tIndex_700.ToString}, {"VDIIND", tIndexString}}
    End Function
    ''' <summary>
    ''' Takes the frame from substrings of the whole Serie part, the attachment from its own part,
    ''' and the product name as Serie, "/" and Size element 0.
    ''' </summary>
    Private Function VDIINDEX_CF(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    ' Same attachment list as the IOrderCode CF lookup, read from the Attachment
                    ' part: "000" 1, "VD2" 2, "AS2" 3, "BK2" 4.
                    vdiIndex = Array.IndexOf({"", "000", "VD2", "AS2", "BK2"}, ordercode.Part(Tools.Interchange.eOrderCodePart.Attachment))

                Case "350"

                Case "360"

                Case "400"
                    ' Both substring tests run. A Serie containing both "050" and "025" ends with
                    ' 2.
                    If ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Contains("050") Then vdiIndex = 1
                    If ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Contains("025") Then vdiIndex = 2

                Case "450"

                Case "460"

                Case "700"
                    Dim searchProduct As String = $"{ordercode.Part(Tools.Interchange.eOrderCodePart.Serie)}/{ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)}"
                    Dim specificVDI700 As VDI100.VDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"

                Case "710.02"

                Case "710.03"
                    ' The length is Size element 1 here, the same element the legacy CA and CAK
                    ' lookups use.
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_CF(V110, ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then vdiIndex = specificVDI71003.Index

                Case "710.04"

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Legacy XSA builder. It follows the same flow as the IOrderCode Vars_XSA, with all indices
    ''' from VDIINDEX_XSA.
    ''' </summary>
    Private Function Vars_XSA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_XSA(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_XSA(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_XSA(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_XSA(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_XSA(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_XSA(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_XSA(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_XSA(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_XSA(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_XSA(V110, ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_XSA(V110, ordercode, "700")
        Dim tIndex_71001 As Integer = VDIINDEX_XSA(V110, ordercode, "710.01")
        Dim tIndex_71002 As Integer = VDIINDEX_XSA(V110, ordercode, "710.02")
        Dim tIndex_71003 As Integer = VDIINDEX_XSA(V110, ordercode, "710.03")
        Dim tIndex_71004 As Integer = VDIINDEX_XSA(V110, ordercode, "710.04")
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        If tIndex_71001 > -1 And tIndex_71002 > -1 Then
            Dim v700 As VDI100.VDI700 = V110(tIndex_700)
            Dim bb As Double = v700.V71001(tIndex_71001).Breite
            Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
            Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
            Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
            Dim s As Double = v700.sArray(18)
            Dim rd As Double, rb As Double = 30
            rd = 1 : If tIndex_300 = 2 Then : rb = 35 : rd = 3 : End If
            Dim ws As Double = 1
            dic.Add("B", bb.ToString)
            dic.Add("H", hh.ToString)
            dic.Add("L", ll.ToString)
            dic.Add("N", n.ToString)
            dic.Add("S", s.ToString)
            dic.Add("RD", rd.ToString)
            dic.Add("RB", rb.ToString)
            dic.Add("WS", ws.ToString)
            dic.Add("VDIIND", tIndexString)
        End If

        Return dic
    End Function
    ''' <summary>
    ''' Uses the same Serie parsing as VDIINDEX_MSA: execution and filter mat come from the last
    ''' element, product name from element 0, and Kulissen from element 2. Only the frame codes
    ''' differ.
    ''' </summary>
    Private Function VDIINDEX_XSA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200" ' wange (nur bei xSA mit HZW)
                    vdiIndex = 1

                Case "250" ' wange (nur bei xSA mit HZW)
                    vdiIndex = 1

                Case "260"

                Case "300" ' ausführung
                    If orderCodeParts.Last()(0) = "P" Then vdiIndex = 1
                    If orderCodeParts.Last()(0) = "W" Then vdiIndex = 2

                Case "350"

                Case "360"

                Case "400" ' rahmen
                    ' "XSA200" gives 1 and "XSA300" gives 2. Any other frame code, such as
                    ' "XSA100", leaves -1.
                    Select Case orderCodeParts(0)
                        Case "XSA200" ' xsa xxx-200
                            vdiIndex = 1
                        Case "XSA300" ' xsa 150 / xsa 200-300 / xsa xxx-300
                            vdiIndex = 2
                    End Select

                Case "450" ' filtermatte
                    ' The filter mat is again the second character of the last element, as for
                    ' MSA.
                    If orderCodeParts.Last()(1) = "F" Then vdiIndex = 1
                    If orderCodeParts.Last()(1) = "L" Then vdiIndex = 2

                Case "460"

                Case "700"
                    Dim searchProduct As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(0)
                    Dim specificVDI700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct) Then
                        specificVDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    End If
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"
                    Dim searchBreite As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)
                    Dim specificVDI71001 As VDI100.VDI71001 = Nothing
                    If V110(VDIINDEX_XSA(V110, ordercode, "700")).V71001.Any(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite) Then
                        specificVDI71001 = V110(VDIINDEX_XSA(V110, ordercode, "700")).V71001.First(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite)
                    End If
                    If Not specificVDI71001.IsNothing Then
                        vdiIndex = specificVDI71001.Index
                    End If

                Case "710.02"
                    Dim searchHoehe As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    Dim specificVDI71002 As VDI100.VDI71002 = Nothing
                    If V110(VDIINDEX_XSA(V110, ordercode, "700")).V71002.Any(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe) Then
                        specificVDI71002 = V110(VDIINDEX_XSA(V110, ordercode, "700")).V71002.First(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe)
                    End If
                    If Not specificVDI71002.IsNothing Then
                        vdiIndex = specificVDI71002.Index
                    End If

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(2)
                    Dim specificVDI71003 As VDI100.VDI71003 = Nothing
                    If V110(VDIINDEX_XSA(V110, ordercode, "700")).V71003.Any(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge) Then
                        specificVDI71003 = V110(VDIINDEX_XSA(V110, ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    End If
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"
                    Dim searchKulissen As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(2)
                    Dim specificVDI71004 As VDI100.VDI71004 = Nothing
                    If V110(VDIINDEX_XSA(V110, ordercode, "700")).V71004.Any(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen) Then
                        specificVDI71004 = V110(VDIINDEX_XSA(V110, ordercode, "700")).V71004.First(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen)
                    End If
                    If Not specificVDI71004.IsNothing Then
                        vdiIndex = specificVDI71004.Index
                    End If

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Legacy MKA builder. Like the IOrderCode version, it resolves the 710 rows only after a 700
    ''' row was found, and it writes no RD or RB.
    ''' </summary>
    Private Function Vars_MKA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim color1 As Integer, color2 As Integer
        Dim tIndex_160 As Integer = VDIINDEX_MKA(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_MKA(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_MKA(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_MKA(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_MKA(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_MKA(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_MKA(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_MKA(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_MKA(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_MKA(V110, ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_MKA(V110, ordercode, "700")
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' Without a 700 row the four 710 indices keep their default value and only the
        ' CopyIndexToDic entries are returned.
        If tIndex_700 > -1 Then

            tIndex_71001 = VDIINDEX_MKA(V110, ordercode, "710.01")
            tIndex_71002 = VDIINDEX_MKA(V110, ordercode, "710.02")
            tIndex_71003 = VDIINDEX_MKA(V110, ordercode, "710.03")
            tIndex_71004 = VDIINDEX_MKA(V110, ordercode, "710.04")
            If tIndex_71001 > -1 And tIndex_71002 > -1 Then
                Dim v700 As VDI100.VDI700 = V110(tIndex_700)
                Dim bb As Double = v700.V71001(tIndex_71001).Breite
                Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
                Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
                Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
                Dim s As Double = v700.sArray(18)
                Dim ws As Double = 1
                dic.Add("B", bb.ToString)
                dic.Add("H", hh.ToString)
                dic.Add("L", ll.ToString)
                dic.Add("N", n.ToString)
                dic.Add("S", s.ToString)
                dic.Add("WS", ws.ToString)
                dic.Add("FARBE1", color1.ToString)
                dic.Add("FARBE2", color2.ToString)
                dic.Add("VDIIND", tIndexString)

            End If
        End If
        Return dic
    End Function
    ''' <summary>
    ''' Parses Serie like the other legacy lookups, but for MKA the filter mat is the first
    ''' character of the last element instead of the second. The width can also be derived from the
    ''' frame code.
    ''' </summary>
    Private Function VDIINDEX_MKA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                Case "400" ' Rahmen
                    ' Frame codes "MKA100", "MKA200" and "MKA230" map to 1, 2 and 3. They are
                    ' separate If tests, so at most one of them can match.
                    If orderCodeParts(0) = "MKA100" Then vdiIndex = 1
                    If orderCodeParts(0) = "MKA200" Then vdiIndex = 2
                    If orderCodeParts(0) = "MKA230" Then vdiIndex = 3

                Case "450"
                    ' The first character of the last Serie element decides the filter mat. For
                    ' example, a last element of "F" gives 1.
                    If orderCodeParts.Last()(0) = "F" Then vdiIndex = 1
                    If orderCodeParts.Last()(0) = "L" Then vdiIndex = 2

                Case "460"

                Case "700"
                    Dim searchProduct As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(0)
                    Dim specificVDI700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct) Then
                        specificVDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    End If
                    If Not specificVDI700.IsNothing Then
                        vdiIndex = specificVDI700.Index
                    End If

                Case "710.01"
                    Dim searchBreite As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)
                    ' A width of 0 in the Size part is replaced by a value derived from the frame
                    ' code: characters four to six of Serie element 0, plus 30, plus a tenth of
                    ' that number. For example, "MKA200" gives 200 + 30 + 20 = 250.
                    If searchBreite = 0 Then
                        ' Substring(3, 3) needs at least six characters in Serie element 0. The
                        ' three digits are converted to Double on assignment.
                        searchBreite = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(0).Substring(3, 3)
                        searchBreite = searchBreite + 30 + searchBreite / 10
                    End If
                    Dim specificVDI71001 As VDI100.VDI71001 = Nothing
                    If V110(VDIINDEX_MKA(V110, ordercode, "700")).V71001.Any(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite) Then
                        specificVDI71001 = V110(VDIINDEX_MKA(V110, ordercode, "700")).V71001.First(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite)
                    End If
                    If Not specificVDI71001.IsNothing Then
                        vdiIndex = specificVDI71001.Index
                    End If

                Case "710.02"
                    Dim searchHoehe As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    Dim specificVDI71002 As VDI100.VDI71002 = Nothing
                    If V110(VDIINDEX_MKA(V110, ordercode, "700")).V71002.Any(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe) Then
                        specificVDI71002 = V110(VDIINDEX_MKA(V110, ordercode, "700")).V71002.First(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe)
                    End If
                    If Not specificVDI71002.IsNothing Then
                        vdiIndex = specificVDI71002.Index
                    End If

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(2)
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_MKA(V110, ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"
                    Dim searchKulissen As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(2)
                    Dim specificVDI71004 As VDI100.VDI71004 = V110(VDIINDEX_MKA(V110, ordercode, "700")).V71004.First(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen)
                    If Not specificVDI71004.IsNothing Then
                        vdiIndex = specificVDI71004.Index
                    End If

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
    ''' <summary>
    ''' Legacy XKA builder. Like the IOrderCode version, it runs the 710 lookups without checking
    ''' tIndex_700.
    ''' </summary>
    Private Function Vars_XKA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim color1 As Integer, color2 As Integer
        Dim tIndex_160 As Integer = VDIINDEX_XKA(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_XKA(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_XKA(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_XKA(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_XKA(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_XKA(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_XKA(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_XKA(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_XKA(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_XKA(V110, ordercode, "460")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_700 As Integer = VDIINDEX_XKA(V110, ordercode, "700")
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)

        ' These run whatever tIndex_700 is. Each lookup resolves the 700 row again through
        ' VDIINDEX_XKA.
        tIndex_71001 = VDIINDEX_XKA(V110, ordercode, "710.01")
        tIndex_71002 = VDIINDEX_XKA(V110, ordercode, "710.02")
        tIndex_71003 = VDIINDEX_XKA(V110, ordercode, "710.03")
        tIndex_71004 = VDIINDEX_XKA(V110, ordercode, "710.04")
        If tIndex_71001 > -1 And tIndex_71002 > -1 Then
            Dim v700 As VDI100.VDI700 = V110(tIndex_700)
            Dim bb As Double = v700.V71001(tIndex_71001).Breite
            Dim hh As Double = v700.V71002(tIndex_71002).Hoehe
            Dim ll As Double = v700.V71003(tIndex_71003).Einbaulaenge
            Dim n As Double = v700.V71004(tIndex_71004).Kulissenanzahl
            Dim s As Double = v700.sArray(18)
            Dim ws As Double = 1
            dic.Add("B", bb.ToString)
            dic.Add("H", hh.ToString)
            dic.Add("L", ll.ToString)
            dic.Add("N", n.ToString)
            dic.Add("S", s.ToString)
            dic.Add("WS", ws.ToString)
            dic.Add("FARBE1", color1.ToString)
            dic.Add("FARBE2", color2.ToString)
            dic.Add("VDIIND", tIndexString)
        End If

        Return dic
    End Function
    ''' <summary>
    ''' Frame codes "XKA100", "XKA200" and "XKA300" map to 1, 2 and 3. Unlike the IOrderCode
    ''' version, this method handles every record type itself instead of delegating to the MKA
    ''' lookup.
    ''' </summary>
    Private Function VDIINDEX_XKA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                Case "400" ' Rahmen
                    If orderCodeParts(0) = "XKA100" Then vdiIndex = 1
                    If orderCodeParts(0) = "XKA200" Then vdiIndex = 2
                    If orderCodeParts(0) = "XKA300" Then vdiIndex = 3

                Case "450"
                    If orderCodeParts.Last()(0) = "F" Then vdiIndex = 1
                    If orderCodeParts.Last()(0) = "L" Then vdiIndex = 2

                Case "460"

                Case "700"
                    Dim searchProduct As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(0)
                    Dim specificVDI700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct) Then
                        specificVDI700 = V110.V700.First(Function(p) p IsNot Nothing AndAlso p.Produktname = searchProduct)
                    End If
                    If Not specificVDI700.IsNothing Then vdiIndex = specificVDI700.Index

                Case "710.01"
                    Dim searchBreite As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)
                    ' Uses the same width fallback as MKA when the Size width is 0. For example,
                    ' "XKA100" gives 100 + 30 + 10 = 140 and "XKA200" gives 250.
                    If searchBreite = 0 Then
                        searchBreite = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(0).Substring(3, 3)
                        ' A frame of 300 maps directly to 375 instead of 300 + 30 + 30 = 360.
                        If searchBreite = 300 Then
                            searchBreite = 375
                        Else
                            searchBreite = searchBreite + 30 + searchBreite / 10
                        End If
                    End If
                    Dim specificVDI71001 As VDI100.VDI71001 = Nothing
                    If V110(VDIINDEX_XKA(V110, ordercode, "700")).V71001.Any(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite) Then
                        specificVDI71001 = V110(VDIINDEX_XKA(V110, ordercode, "700")).V71001.First(Function(p) p IsNot Nothing AndAlso p.Breite = searchBreite)
                    End If
                    If Not specificVDI71001.IsNothing Then
                        vdiIndex = specificVDI71001.Index
                    End If

                Case "710.02"
                    Dim searchHoehe As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    Dim specificVDI71002 As VDI100.VDI71002 = Nothing
                    If V110(VDIINDEX_XKA(V110, ordercode, "700")).V71002.Any(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe) Then
                        specificVDI71002 = V110(VDIINDEX_XKA(V110, ordercode, "700")).V71002.First(Function(p) p IsNot Nothing AndAlso p.Hoehe = searchHoehe)
                    End If
                    If Not specificVDI71002.IsNothing Then
                        vdiIndex = specificVDI71002.Index
                    End If

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(2)
                    Dim specificVDI71003 As VDI100.VDI71003 = V110(VDIINDEX_XKA(V110, ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge)
                    If Not specificVDI71003.IsNothing Then
                        vdiIndex = specificVDI71003.Index
                    End If

                Case "710.04"
                    Dim searchKulissen As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)(2)
                    Dim specificVDI71004 As VDI100.VDI71004 = V110(VDIINDEX_XKA(V110, ordercode, "700")).V71004.First(Function(p) p IsNot Nothing AndAlso p.Kulissenanzahl = searchKulissen)
                    If Not specificVDI71004.IsNothing Then
                        vdiIndex = specificVDI71004.Index
                    End If

            End Select
        Loop Until restart

        Return vdiIndex
    End Function

    ''' <summary>
    ''' Legacy CA, CB and CAH builder. It produces the same PDICKE, length shortening and
    ''' V730-derived values as the IOrderCode version.
    ''' </summary>
    Private Function Vars_CA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim tIndex_160 As Integer = VDIINDEX_CA(V110, ordercode, "160")
        Dim tIndex_200 As Integer = VDIINDEX_CA(V110, ordercode, "200")
        Dim tIndex_250 As Integer = VDIINDEX_CA(V110, ordercode, "250")
        Dim tIndex_260 As Integer = VDIINDEX_CA(V110, ordercode, "260")
        Dim tIndex_300 As Integer = VDIINDEX_CA(V110, ordercode, "300")
        Dim tIndex_350 As Integer = VDIINDEX_CA(V110, ordercode, "350")
        Dim tIndex_360 As Integer = VDIINDEX_CA(V110, ordercode, "360")
        Dim tIndex_400 As Integer = VDIINDEX_CA(V110, ordercode, "400")
        Dim tIndex_450 As Integer = VDIINDEX_CA(V110, ordercode, "450")
        Dim tIndex_460 As Integer = VDIINDEX_CA(V110, ordercode, "460")
        Dim tIndex_700 As Integer = VDIINDEX_CA(V110, ordercode, "700")
        Dim tIndex_470 As Integer, tIndex_480 As Integer, tIndex_490 As Integer
        Dim tIndex_71001 As Integer, tIndex_71002 As Integer, tIndex_71003 As Integer, tIndex_71004 As Integer
        Dim tIndexString As String = CopyIndexToString(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(tIndex_160, tIndex_200, tIndex_250, tIndex_260, tIndex_300, tIndex_350, tIndex_360, tIndex_400, tIndex_450, tIndex_460, tIndex_470, tIndex_480, tIndex_490, tIndex_700)
        tIndex_71001 = VDIINDEX_CA(V110, ordercode, "710.01")
        tIndex_71002 = VDIINDEX_CA(V110, ordercode, "710.02")
        tIndex_71003 = VDIINDEX_CA(V110, ordercode, "710.03")
        tIndex_71004 = VDIINDEX_CA(V110, ordercode, "710.04")

        Dim v700 As VDI100.VDI700 = V110(tIndex_700)
        Dim dn As Double = v700.sArray(9)
        Dim b As Double = v700.sArray(10)
        Dim s As Double = v700.sArray(11)

        Dim l As Double = v700.V71003(tIndex_71003).Einbaulaenge : Dim v05 As Integer = v700.V730(1).sArray(3) : Dim v06 As Double = CInt(v700.V730(1).sArray(4)) : Dim v07 As Double = CInt(v700.V730(1).sArray(5)) : Dim v08 As Double = CInt(v700.V730(1).sArray(6))
        Dim rk As Double
        rk = v06 / 2
        Dim rd As Double
        rd = s / 2
        Dim pdicke As Double
        ' The default of 100 and the switch to 50 sit on one line. Frame index 2 means the Serie
        ' part contains "050".
        pdicke = 100 : If tIndex_400 = 2 Then pdicke = 50

        ' Attachment index 2 ("VF1") subtracts 10 and index 3 ("VF2") subtracts 20. For example,
        ' 1200 becomes 1190 or 1180.
        If tIndex_300 = 2 Then : l -= 10
        ElseIf tIndex_300 = 3 Then : l -= 20
        End If

        dic.Add("DN", dn.ToString)
        dic.Add("L", l.ToString)
        dic.Add("PDICKE", pdicke.ToString)
        dic.Add("RD", rd.ToString)
        dic.Add("N", v05.ToString)
        dic.Add("RK", rk.ToString)
        dic.Add("B", v07.ToString)
        dic.Add("S", v08.ToString)
        dic.Add("VDIIND", tIndexString)
        Return dic
    End Function
    ''' <summary>
    ''' Takes the attachment from its own part and the frame from substrings of Serie. The product
    ''' name is Serie, "/" and Size element 0, with a fallback on Size element 1 against each
    ''' Nenngroesse.
    ''' </summary>
    Private Function VDIINDEX_CA(V110 As VDI100.VDI110, ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim vdiIndex As Integer = -1
        Dim orderCodeParts() As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Split("-"c)
        Dim restart As Boolean

        Do
            restart = True

            Select Case Satzart

                Case "160"

                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    vdiIndex = Array.IndexOf({"", "000", "VF1", "VF2", "VD2"}, ordercode.Part(Tools.Interchange.eOrderCodePart.Attachment))

                Case "350"

                Case "360"

                Case "400"
                    If ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Contains("100") Then vdiIndex = 1
                    If ordercode.Part(Tools.Interchange.eOrderCodePart.Serie).Contains("050") Then vdiIndex = 2

                Case "450"

                Case "460"

                Case "700"
                    For Each v700Product In V110.V700
                        ' The product name is rebuilt for every row inside the loop. The first
                        ' non-null match ends the scan.
                        If (v700Product IsNot Nothing) AndAlso (v700Product.Produktname = $"{ordercode.Part(Tools.Interchange.eOrderCodePart.Serie)}/{ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(0)}") Then
                            vdiIndex = v700Product.Index
                            Exit For
                        End If
                    Next
                    If vdiIndex = -1 Then
                        ' This fallback has no CAH special case. Every series compares the second
                        ' x-separated part of Nenngroesse and takes the first match.
                        Dim nenndurchmesser = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                        For Each v700Product In V110.V700
                            If (v700Product IsNot Nothing) AndAlso (v700Product.Nenngroesse.Split("x"c)(1) = nenndurchmesser) Then
                                vdiIndex = v700Product.Index
                                Exit For
                            End If
                        Next
                    End If

                Case "710.01"

                Case "710.02"

                Case "710.03"
                    Dim searchEinbaulaenge As String = ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split("x"c)(1)
                    ' Size element 1 is both the fallback diameter and the length searched here.
                    ' An unknown length makes First throw rather than return -1.
                    vdiIndex = V110(VDIINDEX_CA(V110, ordercode, "700")).V71003.First(Function(p) p IsNot Nothing AndAlso p.Einbaulaenge = searchEinbaulaenge).Index

                Case "710.04"

            End Select
        Loop Until restart

        Return vdiIndex
    End Function
End Class
