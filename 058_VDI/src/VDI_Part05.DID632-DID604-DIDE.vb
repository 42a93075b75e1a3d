' Turns an order code into a dictionary of string values for three variants: DID632, DID604 and
' DIDE. Each Vars_ function asks its VDIINDEX_ function for one integer per record code ("160" to
' "700"), where -1 means no match or no handled case. It passes the fourteen indices to
' CopyIndexToString and CopyIndexToDic, then adds its own keyed values to the dictionary that
' CopyIndexToDic returned. DID632 takes its dimensions from the "x"-separated designation part,
' while DID604 and DIDE read theirs from V110 rows chosen by the "700" index, so that index must
' be resolved first.
Imports Tools.Interchange

Partial Public Class VDI_Part05
Inherits VDI

    '''<summary>Rückgabe von realen Maßen und bereits berechneten Maßen</summary>
    Private Function Vars_DID632(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        '*** Indexe der Winkel auslesen 
        Dim iIndex1 As Int32 = VDIINDEX_DID632(ordercode, "160")
        Dim iIndex2 As Int32 = VDIINDEX_DID632(ordercode, "200")
        Dim iIndex3 As Int32 = VDIINDEX_DID632(ordercode, "250")
        Dim iIndex4 As Int32 = VDIINDEX_DID632(ordercode, "260")
        Dim iIndex5 As Int32 = VDIINDEX_DID632(ordercode, "300")
        Dim iIndex6 As Int32 = VDIINDEX_DID632(ordercode, "350")
        Dim iIndex7 As Int32 = VDIINDEX_DID632(ordercode, "360")
        Dim iIndex8 As Int32 = VDIINDEX_DID632(ordercode, "400")
        Dim iIndex9 As Int32 = VDIINDEX_DID632(ordercode, "450")

        Dim iIndex10 As Int32 = VDIINDEX_DID632(ordercode, "460")
        Dim iIndex11 As Int32
        Dim iIndex12 As Int32
        Dim iIndex13 As Int32

        Dim iIndex14 As Int32 = VDIINDEX_DID632(ordercode, "700")

        ' Indices 11 to 13 are never assigned and so are passed as 0. The dictionary from
        ' CopyIndexToDic becomes the function result, and each later Add must use a key it does
        ' not already hold, because Dictionary.Add throws on a duplicate key.
        Dim sIndex As String = CopyIndexToString(iIndex1, iIndex2, iIndex3, iIndex4, iIndex5, iIndex6, iIndex7, iIndex8, iIndex9, iIndex10, iIndex11, iIndex12, iIndex13, iIndex14)
        Vars_DID632 = CopyIndexToDic(iIndex1, iIndex2, iIndex3, iIndex4, iIndex5, iIndex6, iIndex7, iIndex8, iIndex9, iIndex10, iIndex11, iIndex12, iIndex13, iIndex14)

        Dim dLnt As Double
        'Profil-Höhe
        Dim dL As Double
        'aktuell bestellte Baulänge
        Dim dLN As Double
        'Profil-Breite
        Dim dB As Double
        Dim dB2 As Double
        Dim dB3 As Double
        'Füllmaterial-Höhe
        Dim dHF As Double
        'Flanschhöhe
        Dim dXL As Double
        'Darstellung von Mittellinie bis Mittellinie Bohrbild
        Dim dC As Double
        'Durchmesser Bohrung
        Dim dD As Double
        Dim dXR As Double
        'Gesamtlänge Stehbolzen
        Dim dL30 As Double
        'Länge des Griffmaterials
        Dim dAB As Int32
        Dim iRL As Int32
        Dim iDurch As Int32
        Dim sVA As String
        Dim sAF As String

        Dim iFarbe1 As Int32

        Dim iR As Int32
        Dim iVS As Int32

        ' The designation part is split on "x": element 0 becomes L, element 1 LN and element 2 C.
        ' For example, "1000x800x593" gives dL 1000, dLN 800 and dC 593. Fewer than three parts
        ' throws IndexOutOfRangeException, and a non-numeric part fails the implicit conversion to
        ' Double.
        dLN = ordercode.Part(eOrderCodePart.Bezeichnung).Split("x")(1)

        'Griff-Position
        dL = ordercode.Part(eOrderCodePart.Bezeichnung).Split("x")(0)

        dC = ordercode.Part(eOrderCodePart.Bezeichnung).Split("x")(2)

        '**** Greifer
        '******

        dB = 125
        dB2 = 134
        ' g4 depends only on the position found by the "700" lookup. An index above 4 widens dB
        ' from 125 to 160 and narrows dB2 from 134 to 116, while -1 (no match) keeps the defaults.
        Dim g4 As Boolean = iIndex14 > 4
        If g4 = True Then
            dB = 160
        End If

        If g4 = True Then
            dB2 = 116
        End If

        dD = 8
        ' Only the exact C values 593 and 618 switch the bore diameter from 8 to 18.
        If dC = 593 Or dC = 618 Then
            dD = 18
        End If

        iDurch = 1
        ' The comparison is on Double, so any LN above 2099, such as 2100, gives 2.
        If dLN > 2099 Then
            iDurch = 2
        End If


        sVA = "3239"
        sAF = "GLAT"

        ' Index 7 is 2 only when element 7 of the KX designation is "A1". That selects the
        ' 2999/NIPP pair; otherwise 3239 and GLAT stay.
        If iIndex7 = 2 Then
            sVA = "2999"
        End If
        If iIndex7 = 2 Then
            sAF = "NIPP"
        End If
        '*******************************

        If iIndex1 >= 13 Then
            dLnt = dL - 22
            dL30 = dL - 24
            dB3 = 412
            dHF = 290
            dAB = ((dL - 440) / 16)
            iRL = 20
        End If

        ' The first letter of element 5 sets index 2: R gives 2 (bg6), L gives 3 (bg7) and M gives
        ' 4 (bg12). Its second letter sets index 3: R gives 2 (bg10) and L gives 3 (bg11).
        Dim bg6 As Boolean = iIndex2 = 2
        Dim bg7 As Boolean = iIndex2 = 3
        Dim bg12 As Boolean = iIndex2 = 4

        Dim bg10 As Boolean = iIndex3 = 2
        Dim bg11 As Boolean = iIndex3 = 3

        ' bg8 marks the fallback value 1 of index 4, meaning elements 5 and 6 are not LL or RR
        ' paired with AV or AH. bg14 to bg17 cover those four pairs.
        Dim bg8 As Boolean = iIndex4 = 1
        Dim bg14 As Boolean = iIndex4 = 5
        Dim bg15 As Boolean = iIndex4 = 6
        Dim bg16 As Boolean = iIndex4 = 7
        Dim bg17 As Boolean = iIndex4 = 8

        ' S is -1 only when the second letter is L; every other outcome leaves it at 1.
        iVS = 1
        If bg10 = True Then iVS = 1
        If bg11 = True Then iVS = -1

        dXL = 0
        '##Neue Variablen zur Verschiebung der Greiferposition##
        If bg8 = True Then
            If bg6 = True Then
                If bg10 = True Then dXL = dL - dLN + 4 '##FEHLER## War 11
                If bg10 = True Then dXR = 52 '##FEHLER## War 51
                If bg11 = True Then dXL = dL - dLN + 46
                If bg11 = True Then dXR = dXL + 10
            End If

            '##FEHLER## waren alle auf False
            If bg7 = True Then
                If bg10 = True Then dXL = 0
                If bg10 = True Then dXR = dL - dLN + 56
                If bg11 = True Then dXL = 43
                If bg11 = True Then dXR = 52
            End If
            If bg12 = True Then
                dXL = (dL - dLN) / 2 + 23
                dXR = dXL + 10
            End If
        Else
            '##FEHLER## waren alle auf False
            If bg6 = True Then dXL = dL - dLN + 4
            ' For the four LL/RR with AV/AH pairs, only dXL is shifted, and it depends on the
            ' first letter alone (R gives dL - dLN + 4, L gives 42). dXR stays 0.
            If bg7 = True Then dXL = 42 '+/- 1
            '############################
            iR = 1
            If bg14 = True Then iR = 1
            If bg15 = True Then iR = -1
            If bg16 = True Then iR = 1
            If bg17 = True Then iR = -1
        End If


        '*******************************
        '**** Anzahl der Farben für Kontur des Greiferlements
        If iIndex8 <= 1 Then
            iFarbe1 = 19
        Else
            iFarbe1 = 19
            If iIndex9 > 0 Then iFarbe1 = iIndex9
        End If

        '*******************************

        Vars_DID632.Add("L", dL.ToString)
        Vars_DID632.Add("L2", dLnt.ToString)
        Vars_DID632.Add("L3", dL30.ToString)
        Vars_DID632.Add("LN", dLN.ToString)
        Vars_DID632.Add("LL", dXL.ToString)
        Vars_DID632.Add("B", dC.ToString)
        Vars_DID632.Add("B2", dB3.ToString)
        Vars_DID632.Add("B3", dHF.ToString)
        Vars_DID632.Add("C", dD.ToString)
        Vars_DID632.Add("D", dB.ToString)
        Vars_DID632.Add("HS", dB2.ToString)
        Vars_DID632.Add("XR", dXR.ToString)
        Vars_DID632.Add("S", iVS.ToString)
        Vars_DID632.Add("T", iR.ToString)
        Vars_DID632.Add("N", iDurch.ToString)
        Vars_DID632.Add("W1", dAB.ToString)
        Vars_DID632.Add("W2", iRL.ToString)
        Vars_DID632.Add("VA", sVA)
        Vars_DID632.Add("AF", sAF)
        Vars_DID632.Add("FARBE1", iFarbe1.ToString)
        Vars_DID632.Add("VDIIND", sIndex)

    End Function

    ''' <summary>Indizes für Winkelkobinationen erstellen 0dm 180°, 1pm, 2dm 90°, 3zm </summary>
    Private Function VDIINDEX_DID632(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Int32
        ' -1 is returned whenever the code has no case or an element value has no mapping.
        Dim iReturn As Int32 = -1

        ' The KX designation is split on '-', and the cases read elements 2 to 7 by position. A
        ' designation with too few elements throws IndexOutOfRangeException.
        Dim BestellStrArr As String() = ordercode.Part(eOrderCodePart.KXBezeichnung).Split("-"c)

        ' The Do loop runs at most once. It exists so each case can leave with Exit Do, and the
        ' closing Exit Do ends it for cases such as "350" that have none.
        Do
            Select Case Satzart
                Case "160"
                    Dim iPos1 As Int32 = Array.IndexOf(New String() {"GL", "GQ", "LQ", "LR"}, BestellStrArr(2))
                    Dim iPos2 As Int32 = Array.IndexOf(New String() {"Z", "M", "G", "U"}, BestellStrArr(4))
                    ' Elements 2 and 4 form a 4x4 grid numbered 1 to 16; for example, "LQ" (2)
                    ' with "U" (3) gives 2*4+3+1 = 12. A value missing from either list makes its
                    ' IndexOf -1. For example, "LR" with an unknown element 4 gives 3*4-1+1 = 12,
                    ' and an unknown element 2 gives values of 0 or below.
                    iReturn = iPos1 * 4 + iPos2 + 1

                    Exit Do

                Case "200"
                    ' Only the first character of element 5 is tested; an empty element makes
                    ' Substring throw ArgumentOutOfRangeException.
                    Select Case BestellStrArr(5).Substring(0, 1)
                        Case "L"
                            iReturn = 3
                        Case "M"
                            iReturn = 4
                        Case "R"
                            iReturn = 2
                        Case Else
                    End Select

                    Exit Do

                Case "250"
                    ' The second character is read here, so element 5 needs at least two
                    ' characters.
                    Select Case BestellStrArr(5).Substring(1, 1)
                        Case "L"
                            iReturn = 3
                        Case "R"
                            iReturn = 2
                        Case Else
                    End Select

                    Exit Do

                Case "260"
                    Select Case True
                        ' And evaluates both comparisons, so element 6 is always read. Any other
                        ' pair, including one where only a single side matches, falls to 1.
                        Case BestellStrArr(5) = "LL" And BestellStrArr(6) = "AV"
                            iReturn = 5
                        Case BestellStrArr(5) = "LL" And BestellStrArr(6) = "AH"
                            iReturn = 6
                        Case BestellStrArr(5) = "RR" And BestellStrArr(6) = "AV"
                            iReturn = 7
                        Case BestellStrArr(5) = "RR" And BestellStrArr(6) = "AH"
                            iReturn = 8
                        Case Else
                            iReturn = 1
                    End Select

                    Exit Do

                Case "300"
                    ' Element 3 "2" gives 1 and "4" gives 2.
                    Select Case BestellStrArr(3)
                        Case "2"
                            iReturn = 1
                        Case "4"
                            iReturn = 2
                        Case Else
                    End Select

                    Exit Do

                Case "350"

                Case "360"
                    ' Element 7 "0" gives 1 and "A1" gives 2.
                    Select Case BestellStrArr(7)
                        Case "0"
                            iReturn = 1
                        Case "A1"
                            iReturn = 2
                        Case Else
                    End Select

                    Exit Do

                Case "400"
                    ' This index comes from the Abdichtung part rather than the KX designation.
                    Select Case ordercode.Part(eOrderCodePart.Abdichtung)
                        Case "0"
                            iReturn = 1
                        Case "P1"
                            iReturn = 2
                        Case Else
                    End Select

                    Exit Do

                Case "450"
                    ' The "450" and "460" codes return constants (19 and -1) that do not depend on
                    ' the order code.
                    iReturn = 19

                    Exit Do

                Case "460"
                    iReturn = -1

                    Exit Do

                Case "500", "550", "560"
                    iReturn = -1

                    Exit Do

                Case "700"
                    ' The first non-null V700 entry whose Nenngroesse equals element 1 of the
                    ' designation split on "x" supplies the index. The match is exact string
                    ' equality, so "800" and "0800" differ, and without a match the result stays
                    ' -1.
                    For Each o110 As VDI100.VDI700 In V110.V700
                        If o110 Is Nothing Then Continue For
                        If o110.Nenngroesse = ordercode.Part(eOrderCodePart.Bezeichnung).Split("x")(1) Then
                            iReturn = o110.Index
                            Exit For
                        End If
                    Next
                    Exit Do

                Case Else

            End Select
            Exit Do
        Loop

        Return iReturn

    End Function

    '''<summary>Rückgabe von realen Maßen und bereits berechneten Maßen</summary>
    Private Function Vars_DID604(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        '*** Indexe der Winkel auslesen 
        Dim iIndex1 As Int32 = VDIINDEX_DID604(ordercode, "160")
        Dim iIndex2 As Int32 = VDIINDEX_DID604(ordercode, "200")
        Dim iIndex3 As Int32 = VDIINDEX_DID604(ordercode, "250")
        Dim iIndex4 As Int32 = VDIINDEX_DID604(ordercode, "260")
        Dim iIndex5 As Int32 = VDIINDEX_DID604(ordercode, "300")
        Dim iIndex6 As Int32 = VDIINDEX_DID604(ordercode, "350")
        Dim iIndex7 As Int32 = VDIINDEX_DID604(ordercode, "360")
        Dim iIndex8 As Int32 = VDIINDEX_DID604(ordercode, "400")
        Dim iIndex9 As Int32 = VDIINDEX_DID604(ordercode, "450")

        Dim iIndex10 As Int32 = VDIINDEX_DID604(ordercode, "460")
        Dim iIndex11 As Int32
        Dim iIndex12 As Int32
        Dim iIndex13 As Int32

        Dim iIndex14 As Int32 = VDIINDEX_DID604(ordercode, "700")

        Dim sIndex As String = CopyIndexToString(iIndex1, iIndex2, iIndex3, iIndex4, iIndex5, iIndex6, iIndex7, iIndex8, iIndex9, iIndex10, iIndex11, iIndex12, iIndex13, iIndex14)
        Vars_DID604 = CopyIndexToDic(iIndex1, iIndex2, iIndex3, iIndex4, iIndex5, iIndex6, iIndex7, iIndex8, iIndex9, iIndex10, iIndex11, iIndex12, iIndex13, iIndex14)

        'Flanschlänge
        Dim dL As Double
        'Griffposition Mitte
        Dim dLN As Double
        'Greifer Einschnitt Tiefe
        Dim dXL As Double
        'Flanschbreite
        Dim dB As Double
        'Außenmass von Flansch bis Flansch
        Dim dB2 As Double
        'Rastermaß 320 Höhe
        Dim dB3 As Double
        'Durchmesser Langlöcher
        Dim dD As Double
        'Durchmesser der Mitte zu der Langlochmitte
        Dim iYkor As Int32
        Dim iW1 As Int32
        Dim iW2 As Int32
        Dim iLR As Int32

        Dim sVA As String
        Dim sAF As String

        Dim iFarbe1 As Int32
        Dim iFarbe2 As Int32

        ' Length and diameter come from elements 2 and 4 of sArray in row 1 of V71001, in the V110
        ' entry chosen by the "700" index. Those strings are converted implicitly to Double.
        dL = V110(iIndex14).V71001(1).sArray(2)
        dD = V110(iIndex14).V71001(1).sArray(4)
        dB = 501
        dB3 = 380
        dLN = 123
        dXL = 501
        dB2 = 380
        iW1 = 9
        iW2 = 27
        iYkor = 0
        ' A length over 1000 switches four values together: L2 from 501 to 1101, YKOR from 0 to 2,
        ' L3 from 380 to 980 and W1 from 9 to 46. A length of exactly 1000 keeps the smaller set.
        Dim g7 As Boolean = dL > 1000
        If g7 = True Then dXL = 1101
        If g7 = True Then iYkor = 2
        If g7 = True Then dB2 = 980
        If g7 = True Then iW1 = 46
        'Verdrehung links für Deckel oben rechts 
        iLR = 1
        ' Index 7 is 2 or 4 for the HL variants, which turn LR to -1.
        If iIndex7 = 2 Or iIndex7 = 4 Then iLR = -1

        sVA = "3239"
        sAF = "GLAT"

        ' Index 7 above 2 means the A1 variants (3 or 4), which select 2999 and NIPP.
        If iIndex7 > 2 Then
            sVA = "2999"
        End If
        If iIndex7 > 2 Then
            sAF = "NIPP"
        End If
        '*******************************
        If iIndex8 <= 1 Then
            iFarbe1 = 19
            iFarbe2 = 2
        Else
            iFarbe1 = 19
            If iIndex9 > 0 Then iFarbe1 = iIndex9
            iFarbe2 = 2
            If iIndex10 > 0 Then iFarbe2 = iIndex10
        End If

        '*******************************

        Vars_DID604.Add("L", dL.ToString)
        Vars_DID604.Add("L2", dXL.ToString)
        Vars_DID604.Add("L3", dB2.ToString)
        Vars_DID604.Add("B", dD.ToString)
        Vars_DID604.Add("B2", dB.ToString)
        Vars_DID604.Add("B3", dB3.ToString)
        Vars_DID604.Add("D", dLN.ToString)
        Vars_DID604.Add("YKOR", iYkor.ToString)
        Vars_DID604.Add("W1", iW1.ToString)
        Vars_DID604.Add("W2", iW2.ToString)
        Vars_DID604.Add("LR", iLR.ToString)
        Vars_DID604.Add("VA", sVA)
        Vars_DID604.Add("AF", sAF)
        Vars_DID604.Add("FARBE1", iFarbe1.ToString)
        Vars_DID604.Add("FARBE2", iFarbe2.ToString)
        Vars_DID604.Add("VDIIND", sIndex)

    End Function

    ''' <summary>Indizes für Winkelkobinationen erstellen 0dm 180°, 1pm, 2dm 90°, 3zm </summary>
    Private Function VDIINDEX_DID604(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal Satzart As String) As Int32
        Dim iReturn As Int32 = -1

        Dim BestellStrArr As String() = ordercode.Part(eOrderCodePart.KXBezeichnung).Split("-"c)

        Do
            ' Codes "160", "250", "260" and "350" have no branch here and return -1.
            Select Case Satzart
                Case "160"

                Case "200"
                    ' These Ifs are independent, so when several letters match, the last one in
                    ' the order Z, K, M, G wins.
                    If ordercode.Query("Z", eOrderCodePart.KXBezeichnung) Then iReturn = 1
                    If ordercode.Query("K", eOrderCodePart.KXBezeichnung) Then iReturn = 2
                    If ordercode.Query("M", eOrderCodePart.KXBezeichnung) Then iReturn = 3
                    If ordercode.Query("G", eOrderCodePart.KXBezeichnung) Then iReturn = 4

                    Exit Do

                Case "250"

                Case "260"

                Case "300"
                    ' This case has no Exit Do of its own and ends through the closing Exit Do
                    ' with the same effect. "4" overrides "2" when both match.
                    If ordercode.Query("2", eOrderCodePart.KXBezeichnung) Then iReturn = 1
                    If ordercode.Query("4", eOrderCodePart.KXBezeichnung) Then iReturn = 2

                Case "350"

                Case "360"
                    ' Both Query calls run on each line because And does not short-circuit. Later
                    ' lines override earlier ones, giving 1 for VR, 2 for HL, 3 for VR with A1 and
                    ' 4 for HL with A1 as the tests are written.
                    If ordercode.Query("VR", eOrderCodePart.KXBezeichnung) And ordercode.Query("!A1", eOrderCodePart.KXBezeichnung) Then iReturn = 1
                    If ordercode.Query("HL", eOrderCodePart.KXBezeichnung) And ordercode.Query("!A1", eOrderCodePart.KXBezeichnung) Then iReturn = 2
                    If ordercode.Query("VR", eOrderCodePart.KXBezeichnung) And ordercode.Query("A1", eOrderCodePart.KXBezeichnung) Then iReturn = 3
                    If ordercode.Query("HL", eOrderCodePart.KXBezeichnung) And ordercode.Query("A1", eOrderCodePart.KXBezeichnung) Then iReturn = 4

                Case "400"
                    Select Case ordercode.Part(eOrderCodePart.Abdichtung)
                        Case "0"
                            iReturn = 1
                        Case "P1"
                            iReturn = 2
                        Case Else
                    End Select

                    Exit Do

                Case "450"
                    iReturn = 19

                    Exit Do

                Case "460"
                    ' In this variant "460" yields a fixed 2, unlike -1 in the DID632 variant,
                    ' while "450" stays 19.
                    iReturn = 2

                    Exit Do

                Case "500", "550", "560"
                    iReturn = -1

                    Exit Do

                Case "700"
                    ' An exact match of the whole designation against Nenngroesse is tried first.
                    For Each o110 As VDI100.VDI700 In V110.V700
                        If o110 Is Nothing Then Continue For
                        If o110.Nenngroesse = ordercode.Part(eOrderCodePart.Bezeichnung) Then
                            iReturn = o110.Index
                            Exit For
                        End If
                    Next
                    If iReturn = -1 Then
                        ' If nothing matched exactly, the middle "x" part of the designation is
                        ' compared with the middle part of each entry's Nenngroesse, so "1000x800"
                        ' matches an entry "1200x800". The first hit wins, and the result stays -1
                        ' when nothing matches. An entry whose Nenngroesse has no "x" throws
                        ' IndexOutOfRangeException.
                        Dim sGroesse As String = ordercode.Part(eOrderCodePart.Bezeichnung).Split("x")(1)
                        For Each o110 As VDI100.VDI700 In V110.V700
                            If o110 Is Nothing Then Continue For
                            If o110.Nenngroesse.Split("x")(1) = sGroesse Then
                                iReturn = o110.Index
                                Exit For
                            End If
                        Next

                    End If
                    Exit Do

                Case Else

            End Select
            Exit Do
        Loop

        Return iReturn

    End Function

    '''<summary>Rückgabe von realen Maßen und bereits berechneten Maßen</summary>
    Private Function Vars_DIDE(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        '*** Indexe der Winkel auslesen 
        Dim iIndex1 As Int32 = VDIINDEX_DIDE(ordercode, "160")
        Dim iIndex2 As Int32 = VDIINDEX_DIDE(ordercode, "200")
        Dim iIndex3 As Int32 = VDIINDEX_DIDE(ordercode, "250")
        Dim iIndex4 As Int32 = VDIINDEX_DIDE(ordercode, "260")
        Dim iIndex5 As Int32 = VDIINDEX_DIDE(ordercode, "300")
        Dim iIndex6 As Int32 = VDIINDEX_DIDE(ordercode, "350")
        Dim iIndex7 As Int32 = VDIINDEX_DIDE(ordercode, "360")
        Dim iIndex8 As Int32 = VDIINDEX_DIDE(ordercode, "400")
        Dim iIndex9 As Int32 = VDIINDEX_DIDE(ordercode, "450")

        Dim iIndex10 As Int32 = VDIINDEX_DIDE(ordercode, "460")
        Dim iIndex11 As Int32
        Dim iIndex12 As Int32
        Dim iIndex13 As Int32

        Dim iIndex14 As Int32 = VDIINDEX_DIDE(ordercode, "700")

        Dim sIndex As String = CopyIndexToString(iIndex1, iIndex2, iIndex3, iIndex4, iIndex5, iIndex6, iIndex7, iIndex8, iIndex9, iIndex10, iIndex11, iIndex12, iIndex13, iIndex14)
        Vars_DIDE = CopyIndexToDic(iIndex1, iIndex2, iIndex3, iIndex4, iIndex5, iIndex6, iIndex7, iIndex8, iIndex9, iIndex10, iIndex11, iIndex12, iIndex13, iIndex14)

        '*****************************
        Dim dLN As Double
        Dim dB As Double
        Dim dY As Double
        Dim dX As Double
        Dim dE As Double

        Dim iFarbe1 As Int32

        ' All five values come from sArray elements 3 and 5 to 8 of row 1 of V730, in the V110
        ' entry picked by the "700" index. Each is converted implicitly to Double.
        dLN = V110(iIndex14).V730(1).sArray(3)
        dB = V110(iIndex14).V730(1).sArray(5)
        dY = V110(iIndex14).V730(1).sArray(6)
        dX = V110(iIndex14).V730(1).sArray(7)
        dE = V110(iIndex14).V730(1).sArray(8)

        '*****************************
        If iIndex8 <= 2 Then
            iFarbe1 = 2
        Else
            iFarbe1 = 3
        End If


        Vars_DIDE.Add("LN", dLN.ToString)
        ' BWT carries dB; the other keys match their variable names without the leading d.
        Vars_DIDE.Add("BWT", dB.ToString)
        Vars_DIDE.Add("Y", dY.ToString)
        Vars_DIDE.Add("X", dX.ToString)
        Vars_DIDE.Add("E", dE.ToString)
        Vars_DIDE.Add("FARBE1", iFarbe1.ToString)
        Vars_DIDE.Add("VDIIND", sIndex)

    End Function

End Class
