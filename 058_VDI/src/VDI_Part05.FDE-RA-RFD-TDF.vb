' Turns an order code into VDI table indexes and named values for the FDE, RA, RFD and TDF
' variants. The VDIINDEX_ functions map one record type (Satzart, such as "200" or "700") to an
' index. They read either the option presentations of a new-style order code or the letter flags
' of an old-style one, and return -1 when nothing applies. The Vars_ functions gather those
' indexes, or for RA read them from a V800 entry, and pass them to CopyIndexToDic and
' CopyIndexToString. They then add values from the base design's V730 row under fixed keys, so the
' 700 index must be resolved before those values can be read.
Imports CYSADEX.Core.Model.IOC
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports CYSADEX.Core.Extensions
#Disable Warning CS0436
Partial Public Class VDI_Part05
    Inherits VDI

#Region "FDE"

    ''' <summary>
    ''' Maps one record type of an FDE order code to its VDI index. Types 160, 250, 260, 360 and
    ''' 460, any unlisted type, and a 700 with no matching base design all return -1; 300 and 450
    ''' always give 2, and 400 always gives 1.
    ''' </summary>
    Private Function VDIINDEX_FDE(ordercode As IOrdercodeBase, Satzart As String) As Integer
        Dim iVDI As Integer = -1
        Dim ocnew As IOrderCode = Nothing
        ' New-style codes are read through the adapter's NewOrdercode, where part "01" holds
        ' numbered options; old-style codes are tested with Query on flag letters. CType throws
        ' InvalidCastException if a code reports IsNewOrderCode but is not an OrdercodeAdapter.
        If ordercode.IsNewOrderCode Then
            ocnew = CType(ordercode, OrdercodeAdapter).NewOrdercode
        End If
        Dim ncirc As String() = ordercode.Part(eOrderCodePart.circumstances).Split("-"c)
        ' The loop body runs once: Exit Do after the Select leaves it, so control falls through to
        ' Return.
        Do
            Select Case Satzart
                Case "160" 'Aufmachung einerLage
                Case "200"
                    If ordercode.IsNewOrderCode Then
                        ' Option 03 with presentation "H" selects index 2 for the perforation cut;
                        ' any other presentation selects 1.
                        If ocnew.GetPart("01").GetOption("03").CurrentPresentation.Equals("H") Then
                            iVDI = 2
                        Else
                            iVDI = 1
                        End If
                    Else
                        If ordercode.Query("H") Then
                            iVDI = 2
                        Else
                            iVDI = 1
                        End If
                    End If
                Case "250"
                Case "260"
                Case "300"
                    iVDI = 2
                Case "350"
                    If ordercode.IsNewOrderCode Then
                        Select Case ocnew.GetPart("01").GetOption("04").CurrentPresentation
                            Case "M", "MN"
                                iVDI = 2
                            Case Else
                                iVDI = 1
                        End Select
                    Else
                        ' Or evaluates both queries; either flag "M" or "MN" gives index 2, which
                        ' matches the new-style branch above.
                        If ordercode.Query("M") Or ordercode.Query("MN") Then
                            iVDI = 2
                        Else
                            iVDI = 1
                        End If
                    End If
                Case "360"
                Case "400"
                    iVDI = 1
                Case "450"
                    iVDI = 2
                Case "460"
                Case "700"
                    Dim sMass2 As String = String.Empty
                    ' A value such as "120x80" splits into a width and a second measure. A value
                    ' with three parts, such as "120x80x40", fails the Length = 2 test, so sMass2
                    ' stays empty and only the width is compared.
                    Dim masse As String() = ordercode.Part(eOrderCodePart.dimensions).Split("x"c)
                    Dim sMass1 As String = masse(0)
                    If masse.Length = 2 Then
                        sMass2 = masse(1)
                    End If
                    Dim t As VDI100.VDI700 = Nothing
                    ' With no "x" in the dimensions, sMass2 stays empty and EndsWith("") is true,
                    ' so only the width is matched. For "120x80" the first entry whose width
                    ' before the "x" is "120" and that ends with "80" is taken, in V700 order.
                    If V110.V700.Any(Function(v700) v700.Identifier.Split("x"c)(0) = sMass1 AndAlso v700.Identifier.EndsWith(sMass2)) Then
                        ' First repeats the predicate that Any just confirmed, so it cannot throw
                        ' here; when several entries match, the earliest in V700 wins.
                        t = V110.V700.First(Function(v700) v700.Identifier.Split("x"c)(0) = sMass1 AndAlso v700.Identifier.EndsWith(sMass2))
                    End If
                    If Not VBLang.IsNothing(t) Then
                        iVDI = t.Index
                    End If
            End Select
            Exit Do
        Loop Until True
        Return iVDI
    End Function

#End Region

#Region "vars"

    ''' <summary>
    ''' Builds the RA variable set from indexes stored in the V800 entry selected by the order
    ''' code's VDI800 value, rather than deriving them from options. Returns Nothing when that entry
    ''' is missing, so callers must check the result before use.
    ''' </summary>
    Private Function Vars_RA(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        'da die aufpreise durchaus unterschiedlich sein können, erfolgt die übersetzung innerhalb der xslt
        Dim Dic As Dictionary(Of String, String) = Nothing

        If V110.V800(ordercode.VDI800) IsNot Nothing Then

            Dim i160 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160) '"Aufmachung einer Lage"
            Dim i200 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200) '"Perf-Schnitt"
            Dim i250 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250) '"Sonder-Ausführungen"
            Dim i260 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260) '"Sonderbehandlung nach Perf."
            Dim i300 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300) '"Beleg"
            Dim i350 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350) '"Innenfarben"
            Dim i360 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360) '"Bedruckung/Lackierung"
            Dim i400 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400) '"Weiterverarbeitung"
            Dim i450 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450) '"Sonstiges"
            Dim i460 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460) '"Würfelver- / Rückverformung"
            Dim i700 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700) '"Grundausführung"
            Dim i71001 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001) '"Deckel-Rückseite"
            Dim i71002 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002) '"Deckel-Vorderseite"

            'leerer Dictionary wird aufgefüllt
            Dic = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, 0, 0, 0, i700)

            Dim z1 As Double = 0
            'Halter für Aufpreis (seit V150 berechnet)
            Dim aufpreis As Double = 0
            'Aufpreistabelle
            Dim tableaufpreis As Double() = New Double(4) {0, 100, 150, 160, 200}
            'Aufpreis wird aus Aufpreistabelle ermittelt
            If i360 > 1 Then
                ' The 360 index is used directly as the array position: 2 gives 150, 3 gives 160
                ' and 4 gives 200, while 0 and 1 skip the lookup and leave 0. An index above 4 is
                ' outside the five-entry array and throws IndexOutOfRangeException.
                aufpreis = tableaufpreis(i360)
            End If
            Dim F1 As Integer
            Dim F2 As Integer

            'z1 = Kniff der Innenfarbe; alles andere ist eindeutig
            Dim z1T As String = "U" '"Unorientiert"
            ' z1 stays 0 and the orientation stays "U" unless the 300 index is between 2 and 7;
            ' indexes 2, 5, 6 and 7 only switch the orientation to "B".
            z1 = 0
            If (i300 = 2) OrElse (i300 = 7) Then '"Gewellt"
                z1T = "B"
            End If
            If (i300 = 3) OrElse (i300 = 4) Then '"Gekreppt" ... orientiert
                ' Only for indexes 3 and 4 is z1 taken from field 4 of the first V730 row of the
                ' base design given by i700, converted to Integer with CType.
                z1 = CType(V110(i700).V730(1).sArray(4), Integer)
                z1T = "B"
            End If
            If (i300 = 5) OrElse (i300 = 6) Then '"Gekreppt und Gewellt"
                z1T = "B"
            End If

            'Perffarben
            F1 = i400 '"Perfzuteilung"
            ' The perforation colours are the raw 400 and 450 indexes from the V800 entry, written
            ' unchanged as FARBE1 and FARBE2.
            F2 = i450 '"Perfo verstärkt"

            'Kniff der Innenfarbe
            'allgemein
            Dic.Add("H", z1.ToString())
            'Noppe
            Dic.Add("DN", aufpreis.ToString()) 'V150
            'Kniff
            Dic.Add("AF", z1T.ToString())
            'Perffarben
            Dic.Add("FARBE1", F1.ToString())
            ' Dictionary.Add throws ArgumentException if CopyIndexToDic has already created any of
            ' these five keys, so these names must stay distinct from its keys.
            Dic.Add("FARBE2", F2.ToString())
        End If

        Return Dic
    End Function

#End Region

#Region "RFD"

    'RFD-Rand Folie umlaufend, Deckel geschweißt/vollflächig und Dispersionsklebung    
    Private Function Vars_RFD(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        'der leere (!) Index zu einer ermittelten Kombination aus Satzart/Ausführung
        'leerer Dictionary wird aufgefüllt
        Dim i160 As Integer = VDIINDEX_RFD(ordercode, "160") '"Aufmachung einer Lage"
        ' Each record type is resolved by its own VDIINDEX_RFD call, and each call re-reads the
        ' order code; types 160, 250, 360 and 460 come back as -1.
        Dim i200 As Integer = VDIINDEX_RFD(ordercode, "200") '"Perf-Schnitt"
        Dim i250 As Integer = VDIINDEX_RFD(ordercode, "250") '"Sonder-Ausführungen"
        Dim i260 As Integer = VDIINDEX_RFD(ordercode, "260") '"Sonderbehandlung nach Perf."
        Dim i300 As Integer = VDIINDEX_RFD(ordercode, "300") '"Beleg"
        Dim i350 As Integer = VDIINDEX_RFD(ordercode, "350") '"Innenfarben"
        Dim i360 As Integer = VDIINDEX_RFD(ordercode, "360") '"Bedruckung/Lackierung"
        Dim i400 As Integer = VDIINDEX_RFD(ordercode, "400") '"Weiterverarbeitung"
        Dim i450 As Integer = VDIINDEX_RFD(ordercode, "450") '"Sonstiges"
        Dim i460 As Integer = VDIINDEX_RFD(ordercode, "460") '"Würfelver- / Rückverformung"
        ' i0 is never assigned, so it supplies 0 for the three positions between 460 and 700 in
        ' both the index string and the dictionary.
        Dim i0 As Integer
        Dim i700 As Integer = VDIINDEX_RFD(ordercode, "700") '"Grundausführung"
        ' All measures come from fields 3 through 21 of the first V730 row of the base design
        ' found by the 700 lookup. They are read in fixed field order, so a change in that row's
        ' layout would put values under the wrong keys.
        Dim z1 As Integer = CType(V110(i700).V730(1).sArray(3), Integer)
        Dim z1q As Integer = CType(V110(i700).V730(1).sArray(4), Integer)
        Dim z2 As Integer = CType(V110(i700).V730(1).sArray(5), Integer)

        Dim q1 As Integer = CType(V110(i700).V730(1).sArray(6), Integer)
        Dim q2 As Integer = CType(V110(i700).V730(1).sArray(7), Integer)
        Dim r1 As Integer = CType(V110(i700).V730(1).sArray(8), Integer)
        Dim r2 As Integer = CType(V110(i700).V730(1).sArray(9), Integer)
        Dim u1 As Integer = CType(V110(i700).V730(1).sArray(10), Integer)
        Dim u2 As Integer = CType(V110(i700).V730(1).sArray(11), Integer)
        Dim u3 As Integer = CType(V110(i700).V730(1).sArray(12), Integer)
        Dim u4 As Integer = CType(V110(i700).V730(1).sArray(13), Integer)
        Dim u5 As Integer = CType(V110(i700).V730(1).sArray(14), Integer)
        Dim u6 As Integer = CType(V110(i700).V730(1).sArray(15), Integer)
        Dim k As Integer = CType(V110(i700).V730(1).sArray(16), Integer)
        Dim k1 As Integer = CType(V110(i700).V730(1).sArray(17), Integer)
        Dim k2 As Integer = CType(V110(i700).V730(1).sArray(18), Integer)
        Dim f As Integer = CType(V110(i700).V730(1).sArray(19), Integer)
        Dim g As Integer = CType(V110(i700).V730(1).sArray(20), Integer)
        Dim i As Integer = CType(V110(i700).V730(1).sArray(21), Integer)

        'Perffarben
        Dim F1 As Integer = i400 '"Perfzuteilung"
        Dim F2 As Integer = i450 '"Perfo verstärkt"

        ' The same fourteen indexes feed both the string stored under VDIIND and the dictionary,
        ' so the two always describe the same combination.
        Dim indvdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i0, i0, i0, i700)

        Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i0, i0, i0, i700)
        ' These keys are added after CopyIndexToDic; Add throws ArgumentException on any key that
        ' method already created.
        Dic.Add("A", z1.ToString())
        Dic.Add("C", z1q.ToString())
        Dic.Add("D", z2.ToString())
        Dic.Add("Q1", q1.ToString())
        Dic.Add("Q2", q2.ToString())
        Dic.Add("R1", r1.ToString())
        Dic.Add("R2", r2.ToString())
        Dic.Add("U1", u1.ToString())
        Dic.Add("U2", u2.ToString())
        Dic.Add("U3", u3.ToString())
        Dic.Add("U4", u4.ToString())
        Dic.Add("U5", u5.ToString())
        Dic.Add("U6", u6.ToString())
        Dic.Add("K", k.ToString())
        Dic.Add("K1", k1.ToString())
        Dic.Add("K2", k2.ToString())
        Dic.Add("F", f.ToString())
        Dic.Add("G", g.ToString())
        Dic.Add("I", i.ToString())
        Dic.Add("FARBE1", F1.ToString())
        Dic.Add("FARBE2", F2.ToString())
        Dic.Add("VDIIND", indvdi)
        Return Dic
    End Function

    ''' <summary>
    ''' Maps one record type of an RFD order code to its VDI index, or -1 when nothing applies. For
    ''' 700 it assembles a design name from the options and looks that name up in V700.
    ''' </summary>
    Private Function VDIINDEX_RFD(ordercode As IOrdercodeBase, Satzart As String) As Integer
        Dim iVDI As Integer = -1
        Dim ocnew As IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            ocnew = CType(ordercode, OrdercodeAdapter).NewOrdercode
        End If
        Dim ncirc As String() = ordercode.Part(eOrderCodePart.circumstances).Split("-"c)
        Do
            Select Case Satzart
                Case "160" 'Aufmachung einerLage
                Case "200"
                    If ordercode.IsNewOrderCode Then
                        Select Case ocnew.GetPart("01").GetOption("01").CurrentPresentation
                            Case "R"
                                iVDI = 1
                            Case "Q"
                                iVDI = 2
                        End Select
                    Else
                        ' Both flags are checked in turn, so a code carrying both "R" and "Q" ends
                        ' with 2; with neither flag the index stays -1.
                        If ordercode.Query("R") Then iVDI = 1
                        If ordercode.Query("Q") Then iVDI = 2
                    End If
                Case "250"
                Case "260"
                    ' Only option "D" gives index 1 for the treatment after perforation; without
                    ' it the function returns -1.
                    If ordercode.IsNewOrderCode Then
                        If ocnew.GetPart("01").GetOption("02").CurrentPresentation.Equals("D") Then
                            iVDI = 1
                        End If
                    Else
                        If ordercode.Query("D") Then
                            iVDI = 1
                        End If
                    End If
                Case "300"
                    iVDI = 1
                    ' Record type 300 starts at 1 and becomes 2 only for option 03 "A", or flag
                    ' "A" on old-style codes.
                    If ordercode.IsNewOrderCode Then
                        If ocnew.GetPart("01").GetOption("03").CurrentPresentation.Equals("A") Then
                            iVDI = 2
                        End If
                    Else
                        If ordercode.Query("A") Then
                            iVDI = 2
                        End If
                    End If
                Case "350"
                    ' Starts at 1, so a missing or unlisted option 04 keeps index 1.
                    iVDI = 1
                    If ordercode.IsNewOrderCode Then
                        Select Case ocnew.GetPart("01").GetOption("04").CurrentPresentation
                            Case "M", "MN"
                                iVDI = 2
                            Case Else
                                iVDI = 1
                        End Select
                    Else
                        If ordercode.Query("M") Or ordercode.Query("MN") Then
                            iVDI = 2
                        End If
                    End If
                Case "360"
                Case "400"
                    iVDI = 1
                Case "450"
                    iVDI = 2
                Case "460"
                Case "700"
                    ' Placeholder {0} takes Q or R, {1} takes D or nothing, {2} takes the edge
                    ' variant, and {3} takes M for both M and MN. Empty fillers leave runs of
                    ' dashes; for example, R with no other options gives "RFD-R----".
                    Dim sBezeichnung As String = "RFD-{0}-{1}-{2}-{3}"
                    If ordercode.IsNewOrderCode Then
                        If ocnew.GetPart("01").GetOption("01").CurrentPresentation.Equals("Q") Then
                            sBezeichnung = sBezeichnung.Replace("{0}", "Q")
                        Else
                            sBezeichnung = sBezeichnung.Replace("{0}", "R")
                        End If
                        If ocnew.GetPart("01").GetOption("02").CurrentPresentation.Equals("D") Then
                            sBezeichnung = sBezeichnung.Replace("{1}", "D")
                        Else
                            sBezeichnung = sBezeichnung.Replace("{1}", "")
                        End If
                        Select Case ocnew.GetPart("01").GetOption("03").CurrentPresentation
                            Case "K"
                                sBezeichnung = sBezeichnung.Replace("{2}", "K")
                            Case "US"
                                sBezeichnung = sBezeichnung.Replace("{2}", "US")
                            Case "UD"
                                sBezeichnung = sBezeichnung.Replace("{2}", "UD")
                            Case "UO"
                                sBezeichnung = sBezeichnung.Replace("{2}", "UO")
                            Case "A"
                                sBezeichnung = sBezeichnung.Replace("{2}", "A")
                            Case Else
                                sBezeichnung = sBezeichnung.Replace("{2}", "")
                        End Select
                        Select Case True
                            Case ocnew.GetPart("01").GetOption("04").CurrentPresentation.Equals("M")
                                sBezeichnung = sBezeichnung.Replace("{3}", "M")
                            Case ocnew.GetPart("01").GetOption("04").CurrentPresentation.Equals("MN")
                                sBezeichnung = sBezeichnung.Replace("{3}", "M")
                            Case Else
                                sBezeichnung = sBezeichnung.Replace("{3}", "")
                        End Select
                    Else

                        If ordercode.Query("Q") Then
                            sBezeichnung = sBezeichnung.Replace("{0}", "Q")
                        Else
                            sBezeichnung = sBezeichnung.Replace("{0}", "R")
                        End If
                        If ordercode.Query("D") Then
                            sBezeichnung = sBezeichnung.Replace("{1}", "D")
                        Else
                            sBezeichnung = sBezeichnung.Replace("{1}", "")
                        End If
                        ' Select Case True takes the first case that is true, so with several
                        ' flags the earlier one in the order K, US, UD, UO, A, N wins. N is
                        ' recognised only on old-style codes.
                        Select Case True
                            Case ordercode.Query("K") : sBezeichnung = sBezeichnung.Replace("{2}", "K")
                            Case ordercode.Query("US") : sBezeichnung = sBezeichnung.Replace("{2}", "US")
                            Case ordercode.Query("UD") : sBezeichnung = sBezeichnung.Replace("{2}", "UD")
                            Case ordercode.Query("UO") : sBezeichnung = sBezeichnung.Replace("{2}", "UO")
                            Case ordercode.Query("A") : sBezeichnung = sBezeichnung.Replace("{2}", "A")
                            Case ordercode.Query("N") : sBezeichnung = sBezeichnung.Replace("{2}", "N")
                            Case Else
                                sBezeichnung = sBezeichnung.Replace("{2}", "")
                        End Select
                        Select Case True
                            Case ordercode.Query("M") : sBezeichnung = sBezeichnung.Replace("{3}", "M")
                            Case ordercode.Query("MN") : sBezeichnung = sBezeichnung.Replace("{3}", "M")
                            Case Else
                                sBezeichnung = sBezeichnung.Replace("{3}", "")
                        End Select
                    End If
                    ' "RFD-R---M" becomes "RFD-R-M", "RFD-Q--K-M" becomes "RFD-Q-K-M", and
                    ' "RFD-R-D--" becomes "RFD-R-D-", which TrimEnd turns into "RFD-R-D".
                    sBezeichnung = sBezeichnung.Replace("---", "-").Replace("--", "-").TrimEnd("-"c)

                    Dim sIdentifier As String = String.Format("{0}", ordercode.Part(eOrderCodePart.dimensions))
                    ' SingleOrDefault returns Nothing when no V700 entry has this name, which
                    ' leaves -1. It throws InvalidOperationException when more than one entry has
                    ' the name, so names in V700 must be unique.
                    Dim t As VDI100.VDI700 = (From v700 In V110.V700
                                              Where v700.Bezeichnung = sBezeichnung).SingleOrDefault
                    If t IsNot Nothing Then
                        iVDI = t.Index
                    End If
            End Select
            Exit Do
        Loop Until True
        Return iVDI
    End Function

#End Region

#Region "TDF"

    'TDF-Rand Textilklebung umlaufend, Deckel geschweißt/verstärkt
    Private Function Vars_TDF(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        'der leere (!) Index zu einer ermittelten Kombination aus Satzart/Ausführung
        'leerer Dictionary wird aufgefüllt
        Dim i160 As Integer = VDIINDEX_TDF(ordercode, "160") '"Aufmachung einer Lage"
        ' Indexes come from VDIINDEX_TDF in the same order and layout as for RFD, with i0
        ' supplying 0 for the three unfilled positions.
        Dim i200 As Integer = VDIINDEX_TDF(ordercode, "200") '"Perf-Schnitt"
        Dim i250 As Integer = VDIINDEX_TDF(ordercode, "250") '"Sonder-Ausführungen"
        Dim i260 As Integer = VDIINDEX_TDF(ordercode, "260") '"Sonderbehandlung nach Perf."
        Dim i300 As Integer = VDIINDEX_TDF(ordercode, "300") '"Beleg"
        Dim i350 As Integer = VDIINDEX_TDF(ordercode, "350") '"Innenfarben"
        Dim i360 As Integer = VDIINDEX_TDF(ordercode, "360") '"Bedruckung/Lackierung"
        Dim i400 As Integer = VDIINDEX_TDF(ordercode, "400") '"Weiterverarbeitung"
        Dim i450 As Integer = VDIINDEX_TDF(ordercode, "450") '"Sonstiges"
        Dim i460 As Integer = VDIINDEX_TDF(ordercode, "460") '"Würfelver- / Rückverformung"
        Dim i0 As Integer
        Dim i700 As Integer = VDIINDEX_TDF(ordercode, "700") '"Grundausführung"
        ' Eight measures come from fields 3 through 10 of the first V730 row of the base design.
        ' The keys are added below in a different order from the one they are read in, which has
        ' no effect on dictionary lookup.
        Dim b As Integer = CType(V110(i700).V730(1).sArray(3), Integer)
        Dim d As Integer = CType(V110(i700).V730(1).sArray(4), Integer)
        Dim l As Integer = CType(V110(i700).V730(1).sArray(5), Integer)
        Dim q As Integer = CType(V110(i700).V730(1).sArray(6), Integer)
        Dim r As Integer = CType(V110(i700).V730(1).sArray(7), Integer)
        Dim h2 As Integer = CType(V110(i700).V730(1).sArray(8), Integer)
        Dim k As Integer = CType(V110(i700).V730(1).sArray(9), Integer)
        Dim p As Integer = CType(V110(i700).V730(1).sArray(10), Integer)

        'Perffarben
        Dim F1 As Integer = i400
        Dim F2 As Integer = i450

        Dim indvdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i0, i0, i0, i700)

        ' Variant keys are added after CopyIndexToDic builds the index entries; Add throws
        ' ArgumentException if any of them already exists.
        Dim Dic As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i0, i0, i0, i700)
        Dic.Add("B", b.ToString())
        Dic.Add("D", d.ToString())
        Dic.Add("L", l.ToString())
        Dic.Add("H2", h2.ToString())
        Dic.Add("K", k.ToString())
        Dic.Add("P", p.ToString())
        Dic.Add("Q", q.ToString())
        Dic.Add("R", r.ToString())
        Dic.Add("FARBE1", F1.ToString())
        Dic.Add("FARBE2", F2.ToString())
        Dic.Add("VDIIND", indvdi)
        Return Dic
    End Function

#End Region

End Class
#Enable Warning CS0436
