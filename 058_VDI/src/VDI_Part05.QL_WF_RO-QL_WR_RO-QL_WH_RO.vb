' Resolves the parts of a parsed order code into index numbers and named dimension values for a
' family of products. Each Vars function calls its matching VDIINDEX function once per record type
' (Satzart). It then merges the returned indices with numbers split out of the order-code parts
' into a string dictionary keyed by short variable names. The VDIINDEX functions return fixed
' constants for some record types and look up others by text in the V110 tables. They return -1
' when a type has no case body or no row matches. The resolvers differ in which order-code parts
' they read and which positions they take.
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part05
    Inherits VDI

    ' Bestimmung der VDI-Index
    Private Function VDIINDEX_QL_WF_RO(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Int32
        Dim lBg As String()
        Dim lTeile As String()
        Dim llTeile As String()

        ' Stays -1 for every record type without a case body and for each failed lookup, so
        ' callers can tell a missing index from a real one.
        Dim lindex As Int32 = -1

        lBg = ordercode.Part(eOrderCodePart.ProductTypeGroup).Split(New Char() {"-"})
        ' Configuration is read as two "-"-separated groups of "x"-separated pieces:
        ' "800x600x400-12x500" gives lTeile {"800","600","400"} and llTeile {"12","500"}. A
        ' configuration without "-" throws on index (1) before any Satzart is handled.
        lTeile = ordercode.Part(eOrderCodePart.Configuration).Split(New Char() {"-"})(0).Split(New Char() {"x"})
        llTeile = ordercode.Part(eOrderCodePart.Configuration).Split(New Char() {"-"})(1).Split(New Char() {"x"})

        Dim l As Boolean

        ' l is set True on every pass, so the body runs exactly once; Exit Select only leaves the
        ' Select and still ends the loop with lindex unchanged.
        Do
            l = True

            Select Case Satzart

                Case "160" : ' Verstellfusssockel
                    Dim ausf As String = String.Empty
                    ' The plinth text is rebuilt to compare against column 2 of the V160 table:
                    ' "0" becomes "ohne Sockel", "S100" becomes "Sockel mit 100 mm" (TrimStart
                    ' drops every leading S).
                    If ordercode.Part(eOrderCodePart.Sockel) = "0" Then
                        ausf = "ohne Sockel"
                    Else
                        ausf = String.Format("Sockel mit {0} mm", ordercode.Part(eOrderCodePart.Sockel).TrimStart(New Char() {"S"}))
                    End If
                    Dim index As VDI100.VDI060 = Nothing
                    ' Any followed by First takes the first row whose column 2 equals the text
                    ' exactly; with no match index stays Nothing and the method returns -1.
                    If V110.V160.Any(Function(r) r.sArray(2) = ausf) Then
                        index = V110.V160.First(Function(r) r.sArray(2) = ausf)
                    End If

                    If index.IsNothing Then
                        Exit Select
                    End If

                    lindex = index.Index

                ' These types, like 460, 500, 550, 560 and 710.15, have no body and return -1.
                Case "200", "250", "260", "350", "360" : ' Abschlußdeckel

                Case "300"
                    ' Takes the first piece of the second group as the index, so
                    ' "800x600x400-12x500" gives 12; a non-numeric piece makes CInt throw.
                    lindex = CInt(ordercode.Part(eOrderCodePart.Configuration).Split(New Char() {"-"})(1).Split(New Char() {"x"})(0))

                Case "400" : ' Mittelbildschirm
                    ' Record types 400, 450 and 700 return the fixed indices 11, 21 and 1 without
                    ' reading the order code.
                    lindex = 11

                Case "450" : ' Bildschirmtisch
                    lindex = 21

                Case "460" : ' Pendeltisch

                Case "500" : ' Steckdose

                Case "550", "560" : ' Beleuchtung

                Case "700" : ' Standardfüße
                    lindex = 1

                Case "710.11" 'RgB Stahlfüße
                    ' The three steel-foot lookups use the pieces of the first group in order,
                    ' always in the V110(1) tables: with "800x600x400-12x500", 710.11 searches
                    ' "800", 710.12 "600" and 710.13 "400". A group with fewer pieces throws here.
                    Dim rgb As String = lTeile(0)
                    Dim x As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(r) r.sArray(2) = rgb) Then
                        x = V110(1).V71011.First(Function(r) r.sArray(2) = rgb)
                    End If
                    If x.IsNothing Then
                        Exit Select
                    End If
                    lindex = x.Index


                Case "710.12" 'nS Stahlfüße
                    Dim nschl As String = lTeile(1)
                    Dim x As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(r) r.sArray(2) = nschl) Then
                        x = V110(1).V71012.First(Function(r) r.sArray(2) = nschl)
                    End If
                    If x.IsNothing Then
                        Exit Select
                    End If
                    lindex = x.Index


                Case "710.13" 'Z Stahlfüße
                    Dim z As String = lTeile(2)
                    Dim x As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(r) r.sArray(2) = z) Then
                        x = V110(1).V71013.First(Function(r) r.sArray(2) = z)
                    End If
                    If x.IsNothing Then
                        Exit Select
                    End If
                    lindex = x.Index

                Case "710.14" 'Satzart Stahlfuß
                    ' Takes the second piece of the second group, "500" in the example above; a
                    ' missed lookup just skips the assignment and leaves -1.
                    Dim satz As String = llTeile(1)
                    Dim x As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(Function(r) r.sArray(2) = satz) Then
                        x = V110(1).V71014.First(Function(r) r.sArray(2) = satz)
                    End If
                    If Not x.IsNothing Then
                        lindex = x.Index
                    End If

                Case "710.15"

            End Select
        Loop While Not l
        Return lindex
    End Function

    Private Function Vars_QL_WR_RO(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        ' Each record type is resolved by a separate call that splits the order code again; with
        ' this resolver 200 to 360, 460, 500, 550 and 560 come back as -1.
        Dim indexVsffs2 As Int32 = VDIINDEX_QL_WR_RO(ordercode, "160")
        Dim indexAdPoccStd As Int32 = VDIINDEX_QL_WR_RO(ordercode, "200")
        Dim indexAdRhAv As Int32 = VDIINDEX_QL_WR_RO(ordercode, "250")
        Dim indexAdRhMv As Int32 = VDIINDEX_QL_WR_RO(ordercode, "260")
        Dim indexAdTrWd As Int32 = VDIINDEX_QL_WR_RO(ordercode, "300")
        Dim indexAdWt As Int32 = VDIINDEX_QL_WR_RO(ordercode, "350")
        Dim indexAdWeAw As Int32 = VDIINDEX_QL_WR_RO(ordercode, "360")
        Dim indexMiBs As Int32 = VDIINDEX_QL_WR_RO(ordercode, "400")
        Dim indexBsTa As Int32 = VDIINDEX_QL_WR_RO(ordercode, "450")
        Dim indexPeTa As Int32 = VDIINDEX_QL_WR_RO(ordercode, "460")
        Dim indexSteck As Int32 = VDIINDEX_QL_WR_RO(ordercode, "500")
        Dim indexVn1 As Int32 = VDIINDEX_QL_WR_RO(ordercode, "550")
        Dim indexVn2 As Int32 = VDIINDEX_QL_WR_RO(ordercode, "560")
        Dim indexStdF As Int32 = VDIINDEX_QL_WR_RO(ordercode, "700")
        Dim indexStahlRgb As Int32 = VDIINDEX_QL_WR_RO(ordercode, "710.11")
        Dim indexStahlNs As Int32 = VDIINDEX_QL_WR_RO(ordercode, "710.12")
        Dim indexStahlZ As Int32 = VDIINDEX_QL_WR_RO(ordercode, "710.13")
        Dim indexRostSatz As Int32 = VDIINDEX_QL_WR_RO(ordercode, "710.14")
        Dim indexStandardF As Int32 = VDIINDEX_QL_WR_RO(ordercode, "710.15")


        ' The same fourteen indices, in the same order, feed both the combined index string and
        ' the dictionary the remaining values are added to.
        Dim VDIIND As String = CopyIndexToString(
            indexVsffs2, indexAdPoccStd, indexAdRhAv, indexAdRhMv, indexAdTrWd, indexAdWt, indexAdWeAw, _
            indexMiBs, indexBsTa, indexPeTa, indexSteck, indexVn1, indexVn2, indexStdF)
        Dim lDict As Dictionary(Of String, String) = CopyIndexToDic(
            indexVsffs2, indexAdPoccStd, indexAdRhAv, indexAdRhMv, indexAdTrWd, indexAdWt, indexAdWeAw, _
            indexMiBs, indexBsTa, indexPeTa, indexSteck, indexVn1, indexVn2, indexStdF)


        '   Zuordnung der Farbe
        Dim FARBE1 As Int32
        Dim FARBE2 As Int32

        ' The steel-foot indices from the lookups are used directly as positions into the row
        ' lists of V110(indexStdF), which is V110(1) because record type 700 always yields 1. A -1
        ' from a failed lookup is passed on unchanged.
        Dim DGaIndex As Int32 = indexStahlRgb
        Dim DNaIndex As Int32 = indexStahlNs
        ' Column 2 holds text; assigning it to Double relies on implicit conversion, so a
        ' non-numeric entry throws.
        Dim DGa As Double = V110(indexStdF).V71011(DGaIndex).sArray(2)
        Dim DNa As Double = V110(indexStdF).V71012(DNaIndex).sArray(2)
        Dim DAaIndex As Int32 = indexStahlZ
        Dim DAa As Double = V110(indexStdF).V71013(DAaIndex).sArray(2)
        ' D is the nominal size less 2, and H changes only for two exact values: a DAa of 162
        ' gives D 160 and H 50, 502 gives D 500 and H 70, and any other keeps 60.
        Dim D As Double = DAa - 2
        Dim H As Double = 60
        If D = 160 Then
            H = 50
        End If
        If D = 500 Then
            H = 70
        End If

        '   Sockel
        Dim S As Double = 0
        If indexVsffs2 > 1 Then
            S = indexVsffs2 * 10 + 30
        End If

        ' With this resolver the colour numbers are always the fixed indices 11 and 21.
        FARBE1 = indexMiBs
        FARBE2 = indexBsTa
        ' The plinth height comes straight from the accessories part: "S100" gives 100 and "0"
        ' gives 0. Text that is not numeric after the S is trimmed throws.
        S = CType(ordercode.Part(eOrderCodePart.Accessories).ToString.TrimStart(New Char() {"S"}), Double)

        '   jetzt noch die Farben anhängen
        lDict.Add("DG", DGa.ToString)
        lDict.Add("BH", DNa.ToString)
        lDict.Add("DN", DAa.ToString)
        lDict.Add("D", D.ToString)
        lDict.Add("H", H.ToString)
        lDict.Add("SX", S.ToString)
        lDict.Add("FARBE1", FARBE1.ToString)
        lDict.Add("FARBE2", FARBE2.ToString)
        lDict.Add("VDIIND", VDIIND)

        Return lDict

    End Function


    Private Function VDIINDEX_QL_WR_RO(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Int32
        Dim lBg As String()
        Dim lTeile As String()
        Dim llTeile As String()

        Dim lindex As Int32 = -1

        lBg = ordercode.Part(eOrderCodePart.ProductTypeGroup).Split(New Char() {"-"})
        ' The size part needs at least one "-" here too, or index (1) throws before any
        ' Satzart is handled.
        lTeile = ordercode.Part(eOrderCodePart.Size).Split(New Char() {"-"})(0).Split(New Char() {"x"})
        ' With the size "800x600-12x500" this gives lTeile {"800","600"} and llTeile {"12","500"}.
        llTeile = ordercode.Part(eOrderCodePart.Size).Split(New Char() {"-"})(1).Split(New Char() {"x"})

        Dim l As Boolean

        Do
            l = True

            Select Case Satzart

                Case "160" : ' Verstellfusssockel
                    Dim ausf As String = String.Empty
                    ' Unlike the other two resolvers, the plinth text here comes from the
                    ' accessories part, built in the same "ohne Sockel" / "Sockel mit N mm" form.
                    If ordercode.Part(eOrderCodePart.Accessories) = "0" Then
                        ausf = "ohne Sockel"
                    Else
                        ausf = String.Format("Sockel mit {0} mm", ordercode.Part(eOrderCodePart.Accessories).TrimStart(New Char() {"S"}))
                    End If
                    Dim index As VDI100.VDI060 = Nothing
                    If V110.V160.Any(Function(r) r.sArray(2) = ausf) Then
                        index = V110.V160.First(Function(r) r.sArray(2) = ausf)
                    End If

                    If index.IsNothing Then
                        Exit Select
                    End If
                    lindex = index.Index


                ' 300 is empty here, so the index that VDIINDEX_QL_WF_RO reads from the
                ' configuration stays -1 for this variant.
                Case "200", "250", "260", "300", "350", "360" : ' Abschlußdeckel

                Case "400" : ' Mittelbildschirm
                    lindex = 11

                Case "450" : ' Bildschirmtisch
                    lindex = 21

                Case "460" : ' Pendeltisch

                Case "500" : ' Steckdose

                Case "550", "560" : ' Beleuchtung

                Case "700" : ' Standardfüße
                    lindex = 1

                Case "710.11" 'RgB Stahlfüße

                    ' 710.11 and 710.12 search the first and second pieces of the first size
                    ' group; with "800x600-12x500" that is "800" and "600".
                    Dim rgb As String = lTeile(0)
                    Dim x As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(r) r.sArray(2) = rgb) Then
                        x = V110(1).V71011.First(Function(r) r.sArray(2) = rgb)
                    End If
                    If x.IsNothing Then
                        Exit Select
                    End If
                    lindex = x.Index

                Case "710.12" 'nS Stahlfüße

                    Dim nschl As String = lTeile(1)
                    Dim x As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(r) r.sArray(2) = nschl) Then
                        x = V110(1).V71012.First(Function(r) r.sArray(2) = nschl)
                    End If
                    If x.IsNothing Then
                        Exit Select
                    End If
                    lindex = x.Index

                Case "710.13" 'Z Stahlfüße

                    ' 710.13 searches the second piece of the second group, "500" in the example,
                    ' instead of a third piece of the first; a miss leaves -1.
                    Dim z As String = llTeile(1)
                    Dim x As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(r) r.sArray(2) = z) Then
                        x = V110(1).V71013.First(Function(r) r.sArray(2) = z)
                    End If
                    If Not x.IsNothing Then
                        lindex = x.Index
                    End If

                Case "710.14" 'Satzart Stahlfuß

                Case "710.15"

            End Select
        Loop While Not l
        Return lindex

    End Function

    Private Function Vars_QL_WH_RO(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        ' Only these eleven record types are resolved: 160 comes from the plinth lookup, 400, 450
        ' and 700 are the fixed 11, 21 and 1, and the six closing-cover types and 460 return -1.
        Dim indexVsffs3 As Int32 = VDIINDEX_QL_WH_RO(ordercode, "160")
        Dim indexAdPoccStd As Int32 = VDIINDEX_QL_WH_RO(ordercode, "200")
        Dim indexAdRhAv As Int32 = VDIINDEX_QL_WH_RO(ordercode, "250")
        Dim indexAdRhMv As Int32 = VDIINDEX_QL_WH_RO(ordercode, "260")
        Dim indexAdTrWd As Int32 = VDIINDEX_QL_WH_RO(ordercode, "300")
        Dim indexAdWt As Int32 = VDIINDEX_QL_WH_RO(ordercode, "350")
        Dim indexAdWeAw As Int32 = VDIINDEX_QL_WH_RO(ordercode, "360")
        Dim indexMiBs As Int32 = VDIINDEX_QL_WH_RO(ordercode, "400")
        Dim indexBsTa As Int32 = VDIINDEX_QL_WH_RO(ordercode, "450")
        Dim indexPeTa As Int32 = VDIINDEX_QL_WH_RO(ordercode, "460")
        Dim indexStandardF As Int32 = VDIINDEX_QL_WH_RO(ordercode, "700")

        ' Width and height come from the order code's own properties, while depth and nominal size
        ' are cut from the configuration: "800x600x400-12x500" gives BT 400 and DN 500.
        Dim BL As Double = ordercode.Width
        Dim BH As Double = ordercode.Height
        Dim BT As Double = CType(ordercode.Part(eOrderCodePart.Configuration).Split(New Char() {"-"})(0).Split(New Char() {"x"})(2), Double)
        Dim DN As Double = CType(ordercode.Part(eOrderCodePart.Configuration).Split(New Char() {"-"})(1).Split(New Char() {"x"})(1), Double)
        ' H steps at thresholds: DN 402 gives D 400 and H 60, DN 403 gives D 401 and H 70, and any
        ' D up to 160 keeps 50.
        Dim D As Double = DN - 2
        Dim H As Double = 50
        If D > 160 Then
            H = 60
        End If
        If D > 400 Then
            H = 70
        End If
        Dim FARBE1 As Int32 = indexMiBs
        Dim FARBE2 As Int32 = indexBsTa

        ' Reads the plinth height from the same Sockel part as the 160 lookup, so "S100" gives 100
        ' and "0" gives 0; other non-numeric text throws.
        Dim S As Double = CType(ordercode.Part(eOrderCodePart.Sockel).ToString.TrimStart(New Char() {"S"}), Double)
        ' Each of the seven indices is written with three digits or as "???" when not positive. A
        ' plinth index of 5 gives "005/???/???/???/???/???/???", since the six cover types always
        ' resolve to -1.
        Dim VDIIND As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                             If(indexVsffs3 > 0, indexVsffs3.ToString("000"), "???"), _
                                             If(indexAdPoccStd > 0, indexAdPoccStd.ToString("000"), "???"), _
                                             If(indexAdRhAv > 0, indexAdRhAv.ToString("000"), "???"), _
                                             If(indexAdRhMv > 0, indexAdRhMv.ToString("000"), "???"), _
                                             If(indexAdTrWd > 0, indexAdTrWd.ToString("000"), "???"), _
                                             If(indexAdWt > 0, indexAdWt.ToString("000"), "???"), _
                                             If(indexAdWeAw > 0, indexAdWeAw.ToString("000"), "???"))

        ' A fresh dictionary is used here, so the keys below are all that is returned; I46 carries
        ' "-1" because 460 has no case body.
        Dim lDict As New Dictionary(Of String, String)

        lDict.Add("BL", BL.ToString)
        lDict.Add("BH", BH.ToString)
        lDict.Add("BT", BT.ToString)
        lDict.Add("DN", DN.ToString)
        lDict.Add("D", D.ToString)
        lDict.Add("H", H.ToString)
        lDict.Add("SX", S.ToString)
        lDict.Add("I40", indexMiBs.ToString)
        lDict.Add("I45", indexBsTa.ToString)
        lDict.Add("I46", indexPeTa.ToString)
        lDict.Add("I70", indexStandardF.ToString)
        lDict.Add("FARBE1", FARBE1.ToString)
        lDict.Add("FARBE2", FARBE2.ToString)
        lDict.Add("VDIIND", VDIIND)

        Return lDict

    End Function


    Private Function VDIINDEX_QL_WH_RO(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Int32
        Dim lBg As String()

        Dim lindex As Int32 = -1

        ' No configuration or size split happens here, so this resolver needs no "-" in any part
        ' and reads only the Sockel part, for record type 160.
        lBg = ordercode.Part(eOrderCodePart.ProductTypeGroup).Split(New Char() {"-"})

        Dim l As Boolean


        Do
            l = True

            Select Case Satzart

                Case "160" : ' Verstellfusssockel
                    Dim ausf As String = String.Empty
                    If ordercode.Part(eOrderCodePart.Sockel) = "0" Then
                        ausf = "ohne Sockel"
                    Else
                        ausf = String.Format("Sockel mit {0} mm", ordercode.Part(eOrderCodePart.Sockel).TrimStart(New Char() {"S"}))
                    End If
                    Dim index As VDI100.VDI060 = Nothing
                    If V110.V160.Any(Function(r) r.sArray(2) = ausf) Then
                        index = V110.V160.First(Function(r) r.sArray(2) = ausf)
                    End If

                    If index.IsNothing Then
                        Exit Select
                    End If
                    lindex = index.Index

                Case "200", "250", "260", "300", "350", "360" : ' Abschlußdeckel

                Case "400" : ' Mittelbildschirm
                    lindex = 11

                Case "450" : ' Bildschirmtisch
                    lindex = 21

                Case "460" : ' Pendeltisch

                ' Record types not listed, such as 500 or the 710 series, fall through and return
                ' -1.
                Case "700" : ' Standardfüße
                    lindex = 1

            End Select
        Loop While Not l
        Return lindex


    End Function

End Class
