' Maps an order code to numeric indexes for VDI record types and, for one variant, to a dictionary
' of resolved parameters. VDIINDEX_QL_WF_RO and VDIINDEX_QL_WF_E each take one record type
' (Satzart) and return its index. They read the dash- and x-separated presentations of the
' order-code parts and look entries up in the V110 tables, with -1 meaning no index.
' Vars_QL_WFM_EO asks VDIINDEX_QL_WFM_E for every record type and packs the results into an index
' string and a dictionary through CopyIndexToString and CopyIndexToDic. It then adds dimension,
' colour and base values read directly from the order code.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDI_Part05
    Inherits VDI
#Region "VDI verwendet"

    ''' <summary>
    ''' VDI Index zu einem Bestellschlüssel ermitteln
    ''' </summary>
    Private Function VDIINDEX_QL_WF_RO(ordercode As IOrderCode, ByVal Satzart As String) As Integer
        ' -1 is what comes back for every record type the Select does not map and for every lookup
        ' that finds no matching entry.
        Dim outputIndex As Integer = -1

        Dim codeparts = ordercode.GetPart(0).CurrentPresentation.Split("-"c)
        ' Part 1 is expected in the form 'axbxc-dxe': the text before the first dash, split on x,
        ' gives the raster values, and the text after it gives the values used by 300 and 710.14.
        ' With '500x700x3-12x4', VDI050raster is {500,700,3} and VDI060ral is {12,4}. Both lines
        ' run before the Select, so a part 1 without a dash throws IndexOutOfRangeException
        ' whatever Satzart is passed.
        Dim VDI050raster = ordercode.GetPart(1).CurrentPresentation.Split("-"c)(0).Split("x"c)
        Dim VDI060ral = ordercode.GetPart(1).CurrentPresentation.Split("-"c)(1).Split("x"c)

        Dim footer As Boolean
        ' The loop body runs once: footer is set True first, and Continue Do jumps straight to the
        ' Until test, so Continue Do acts as an early exit that leaves outputIndex at -1.
        Do
            footer = True

            Select Case Satzart
                Case "160"
                    Dim temp = New With {.BaItext = String.Empty}
                    If (ordercode.GetPart(3).CurrentPresentation = "0") Then
                        temp.BaItext = "ohne Sockel"
                    Else
                        temp.BaItext = $"Sockel mit {ordercode.GetPart(3).CurrentPresentation.TrimStart("S"c)} mm"
                    End If

                    Dim check As VDI100.VDI060 = Nothing
                    ' Any followed by First scans the table twice; when no entry has ID 160-1,
                    ' check stays Nothing and the Continue Do below ends the method with -1.
                    If (V110.V160.Any(Function(el) el.ID = "160-1")) Then
                        check = V110.V160.First(Function(el) el.ID = "160-1")
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index
                Case "200"
                    'nicht verwendet

                Case "250"
                    'nicht verwendet

                Case "260"
                    'nicht verwendet

                Case "300"
                    ' CInt parses the first x-segment after the dash, 12 in the example above; a
                    ' non-numeric segment throws InvalidCastException.
                    outputIndex = CInt(ordercode.GetPart(1).CurrentPresentation.Split("-"c)(1).Split("x"c)(0))

                Case "350"
                    'nicht verwendet

                Case "360"
                    'nicht verwendet

                Case "400"
                    ' Record types 400, 450 and 700 get fixed indexes (11, 21 and 1) that do not
                    ' depend on the order code.
                    outputIndex = 11

                Case "450"
                    outputIndex = 21

                Case "460"
                    'nicht verwendet

                Case "500"
                    'nicht verwendet

                Case "550"
                    'nicht verwendet

                Case "560"
                    'nicht verwendet

                Case "700"
                    outputIndex = 1

                Case "710.11"
                    ' 710.11 to 710.13 match raster elements 0, 1 and 2 as string IDs against the
                    ' V71011, V71012 and V71013 tables of V110(1). A raster with too few elements
                    ' throws IndexOutOfRangeException when the case that needs the missing element
                    ' runs.
                    Dim temp100014 = New With {.breite = VDI050raster(0)}

                    Dim check As VDI100.VDI71011 = Nothing
                    If (V110(1).V71011.Any(Function(el) el.ID = temp100014.breite)) Then
                        check = V110(1).V71011.First(Function(el) el.ID = temp100014.breite)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.12"
                    Dim temp100014 = New With {.hoehe = VDI050raster(1)}

                    Dim check As VDI100.VDI71012 = Nothing
                    If (V110(1).V71012.Any(Function(el) el.ID = temp100014.hoehe)) Then
                        check = V110(1).V71012.First(Function(el) el.ID = temp100014.hoehe)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.13"
                    Dim temp100014 = New With {.material = VDI050raster(2)}

                    Dim check As VDI100.VDI71013 = Nothing
                    If (V110(1).V71013.Any(Function(el) el.ID = temp100014.material)) Then
                        check = V110(1).V71013.First(Function(el) el.ID = temp100014.material)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.14"
                    ' In this variant 710.14 takes the second segment after the dash, 4 in the
                    ' example, as the ID to look up.
                    Dim temp100014 = New With {.staerke = VDI060ral(1)}

                    Dim check As VDI100.VDI71014 = Nothing
                    If (V110(1).V71014.Any(Function(el) el.ID = temp100014.staerke)) Then
                        check = V110(1).V71014.First(Function(el) el.ID = temp100014.staerke)
                    End If

                    If (Not VBLang.IsNothing(check)) Then outputIndex = check.Index
            End Select

        Loop Until footer

        'Ausgabe
        Return outputIndex
    End Function

    ''' <summary>
    ''' VDI Index zu einem Bestellschlüssel ermitteln
    ''' </summary>
    Private Function VDIINDEX_QL_WF_E(ordercode As IOrderCode, ByVal Satzart As String) As Integer
        ' Follows the same scheme as VDIINDEX_QL_WF_RO with these differences: there is no 300
        ' mapping, and the two values after the dash feed 710.14 and 710.15.
        Dim outputIndex As Integer = -1

        Dim codeparts = ordercode.GetPart(0).CurrentPresentation.Split("-"c)
        Dim VDI050raster = ordercode.GetPart(1).CurrentPresentation.Split("-"c)(0).Split("x"c)
        Dim VDI060ral = ordercode.GetPart(1).CurrentPresentation.Split("-"c)(1).Split("x"c)

        Dim footer As Boolean
        Do
            footer = True

            Select Case Satzart
                Case "160"
                    Dim temp = New With {.BaItext = String.Empty}
                    If (ordercode.GetPart(3).CurrentPresentation = "0") Then
                        temp.BaItext = "ohne Sockel"
                    Else
                        ' Replace removes every S in part 3, whereas the RO variant's TrimStart
                        ' removes only leading ones.
                        temp.BaItext = $"Sockel mit {ordercode.GetPart(3).CurrentPresentation.Replace("S", "")} mm"
                    End If

                    Dim check As VDI100.VDI060 = Nothing
                    If (V110.V160.Any(Function(el) el.ID = "160-1")) Then
                        check = V110.V160.First(Function(el) el.ID = "160-1")
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index
                Case "200"
                    'nicht verwendet

                Case "250"
                    'nicht verwendet

                Case "260"
                    'nicht verwendet

                Case "300"
                    'nicht verwendet

                Case "350"
                    'nicht verwendet

                Case "360"
                    'nicht verwendet

                Case "400"
                    outputIndex = 11

                Case "450"
                    outputIndex = 21

                Case "460"
                    'nicht verwendet

                Case "500"
                    'nicht verwendet

                Case "550"
                    'nicht verwendet

                Case "560"
                    'nicht verwendet

                Case "700"
                    outputIndex = 1

                Case "710.11"
                    Dim temp100014 = New With {.breite = VDI050raster(0)}

                    Dim check As VDI100.VDI71011 = Nothing
                    If (V110(1).V71011.Any(Function(el) el.ID = temp100014.breite)) Then
                        check = V110(1).V71011.First(Function(el) el.ID = temp100014.breite)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.12"
                    Dim temp100014 = New With {.hoehe = VDI050raster(1)}

                    Dim check As VDI100.VDI71012 = Nothing
                    If (V110(1).V71012.Any(Function(el) el.ID = temp100014.hoehe)) Then
                        check = V110(1).V71012.First(Function(el) el.ID = temp100014.hoehe)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.13"
                    Dim temp100014 = New With {.material = VDI050raster(2)}

                    Dim check As VDI100.VDI71013 = Nothing
                    If (V110(1).V71013.Any(Function(el) el.ID = temp100014.material)) Then
                        check = V110(1).V71013.First(Function(el) el.ID = temp100014.material)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.14"
                    ' Here 710.14 uses the first segment after the dash, 12 for '500x700x3-12x4',
                    ' and 710.15 below uses the second, 4.
                    Dim temp100014 = New With {.staerke = VDI060ral(0)}

                    Dim check As VDI100.VDI71014 = Nothing
                    If (V110(1).V71014.Any(Function(el) el.ID = temp100014.staerke)) Then
                        check = V110(1).V71014.First(Function(el) el.ID = temp100014.staerke)
                    End If

                    If (VBLang.IsNothing(check)) Then Continue Do Else outputIndex = check.Index

                Case "710.15"
                    Dim temp100014 = New With {.staerke = VDI060ral(1)}

                    Dim check As VDI100.VDI71015 = Nothing
                    If (V110(1).V71015.Any(Function(el) el.ID = temp100014.staerke)) Then
                        check = V110(1).V71015.First(Function(el) el.ID = temp100014.staerke)
                    End If

                    ' Only this last case checks for a match without Continue Do; the outcome is
                    ' the same, because outputIndex stays -1 when nothing matches.
                    If (Not VBLang.IsNothing(check)) Then outputIndex = check.Index
            End Select

        Loop Until footer

        'Ausgabe
        Return outputIndex
    End Function

    ''' <summary>
    ''' VDI Index aus mehreren Bestellschlüsseln ermitteln und als Dictionary zurück geben
    ''' </summary>
    Private Function Vars_QL_WFM_EO(ordercode As IOrderCode) As Dictionary(Of String, String)
        'VDIINDEX bestimmen (in VB geladene enthalten)
        Dim VDIINDEX_160_V160 = VDIINDEX_QL_WFM_E(ordercode, "160")
        Dim VDIINDEX_200_V200 = VDIINDEX_QL_WFM_E(ordercode, "200")
        Dim VDIINDEX_250_V250 = VDIINDEX_QL_WFM_E(ordercode, "250")
        Dim VDIINDEX_260_V260 = VDIINDEX_QL_WFM_E(ordercode, "260")
        Dim VDIINDEX_300_V300 = VDIINDEX_QL_WFM_E(ordercode, "300")
        Dim VDIINDEX_350_V350 = VDIINDEX_QL_WFM_E(ordercode, "350")
        Dim VDIINDEX_360_V360 = VDIINDEX_QL_WFM_E(ordercode, "360")
        Dim VDIINDEX_400_V400 = VDIINDEX_QL_WFM_E(ordercode, "400")
        Dim VDIINDEX_450_V450 = VDIINDEX_QL_WFM_E(ordercode, "450")
        Dim VDIINDEX_460_V460 = VDIINDEX_QL_WFM_E(ordercode, "460")
        Dim VDIINDEX_500_V500 = VDIINDEX_QL_WFM_E(ordercode, "500")
        Dim VDIINDEX_550_V550 = VDIINDEX_QL_WFM_E(ordercode, "550")
        Dim VDIINDEX_560_V560 = VDIINDEX_QL_WFM_E(ordercode, "560")
        Dim VDIINDEX_700_V700 = VDIINDEX_QL_WFM_E(ordercode, "700")
        Dim VDIINDEX_71011_V71011 = VDIINDEX_QL_WFM_E(ordercode, "710.11")
        Dim VDIINDEX_71012_V71012 = VDIINDEX_QL_WFM_E(ordercode, "710.12")
        Dim VDIINDEX_71013_V71013 = VDIINDEX_QL_WFM_E(ordercode, "710.13")
        Dim VDIINDEX_71014_V71014 = VDIINDEX_QL_WFM_E(ordercode, "710.14")
        Dim VDIINDEX_71015_V71015 = VDIINDEX_QL_WFM_E(ordercode, "710.15")

        'VDIIndex-String erzeugen
        Dim VDIINDEX_STRING As String = CopyIndexToString(VDIINDEX_160_V160, VDIINDEX_200_V200, VDIINDEX_250_V250,
                                                          VDIINDEX_260_V260, VDIINDEX_300_V300, VDIINDEX_350_V350,
                                                          VDIINDEX_360_V360, VDIINDEX_400_V400, VDIINDEX_450_V450,
                                                          VDIINDEX_460_V460, VDIINDEX_500_V500, VDIINDEX_550_V550,
                                                          VDIINDEX_560_V560, VDIINDEX_700_V700, 0)

        'VDI-Dictionary erzeugen
        Dim VDIDIC_OUTPUT As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX_160_V160, VDIINDEX_200_V200,
                                                                            VDIINDEX_250_V250, VDIINDEX_260_V260,
                                                                            VDIINDEX_300_V300, VDIINDEX_350_V350,
                                                                            VDIINDEX_360_V360, VDIINDEX_400_V400,
                                                                            VDIINDEX_450_V450, VDIINDEX_460_V460,
                                                                            VDIINDEX_500_V500, VDIINDEX_550_V550,
                                                                            VDIINDEX_560_V560, VDIINDEX_700_V700, 0)

        'Einzelparameter ermitteln
        Dim par_BL = CDbl(ordercode.GetPart("02").GetOption("01").CurrentSignature.SignaturKey)
        ' BL and BH come from the signature keys of options 01 and 02 of part 02. CDbl follows the
        ' current culture's decimal separator and throws InvalidCastException on non-numeric keys.
        Dim par_BH = CDbl(ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey)
        ' BT, B and A reuse the part-1 layout that the index functions parse: with
        ' '500x700x3-12x4' they become 3, 12 and 4.
        Dim par_BT = CDbl(ordercode.GetPart(1).CurrentPresentation.Split("-"c)(0).Split("x"c)(2))
        Dim par_B = CDbl(ordercode.GetPart(1).CurrentPresentation.Split("-"c)(1).Split("x"c)(0))
        Dim par_A = CDbl(ordercode.GetPart(1).CurrentPresentation.Split("-"c)(1).Split("x"c)(1))
        ' H is fixed at 100 regardless of the order code, and D is half of A, so A = 4 gives D =
        ' 2.
        Dim par_H = 100.0R
        Dim par_D As Double = par_A / 2.0R
        ' Both colour values are offsets from the 400 index. An index of 11 yields FARBE1 = 21 and
        ' FARBE2 = 31, and an index of -1 would give 9 and 19.
        Dim par_FARBE1 As Integer = VDIINDEX_400_V400 + 10
        Dim par_FARBE2 As Integer = VDIINDEX_400_V400 + 20
        ' SX strips leading S characters from part 3, so 'S100' gives 100 and '0' gives 0; any
        ' other non-numeric text makes CDbl throw.
        Dim par_SX As Double = CDbl(ordercode.GetPart(3).CurrentPresentation.ToString.TrimStart("S"c))

        'Aufgelöste Variablen hinzufügen
        VDIDIC_OUTPUT.Add("BL", par_BL.ToString)
        ' Dictionary.Add throws ArgumentException when a key is already present, so none of these
        ' names may also be produced by CopyIndexToDic. ToString formats the doubles with the
        ' current culture.
        VDIDIC_OUTPUT.Add("BH", par_BH.ToString)
        VDIDIC_OUTPUT.Add("BT", par_BT.ToString)
        VDIDIC_OUTPUT.Add("B", par_B.ToString)
        VDIDIC_OUTPUT.Add("A", par_A.ToString)
        VDIDIC_OUTPUT.Add("H", par_H.ToString)
        VDIDIC_OUTPUT.Add("D", par_D.ToString)
        VDIDIC_OUTPUT.Add("SX", par_SX.ToString)
        VDIDIC_OUTPUT.Add("FARBE1", par_FARBE1.ToString)
        VDIDIC_OUTPUT.Add("FARBE2", par_FARBE2.ToString)
        ' VDIIND carries the combined string from CopyIndexToString alongside the individual
        ' values.
        VDIDIC_OUTPUT.Add("VDIIND", VDIINDEX_STRING)

        'Ausgabe
        Return VDIDIC_OUTPUT
    End Function

#End Region
End Class
