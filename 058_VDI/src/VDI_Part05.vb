' Turns a configured order code into a dictionary of named string parameters for the VDI output.
' TryGetVariables picks a builder from the order code's series, and for a few series also from a
' signature key or presentation letter of part 01 option 01, and returns that builder's
' dictionary. Vars_DR30 builds the DR30 set. It asks VDIINDEX_DR30 for one index per record type,
' derives hole patterns, divider counts and spacings from those indices and the V110 tables, and
' adds the results plus a slash-separated index string to the dictionary from CopyIndexToDic.
' VDIINDEX_DR30 returns -1 for any record type or presentation it has no mapping for.
Imports CYSADEX.Business.Product
Imports CYSADEX.Data.Models.VariantDataBase.VDIGen
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions.VBLang
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDI_Part05
    Inherits VDI

#Region "Variables - Interface"

    ''' <summary>
    ''' Variable für die VDI-Parameter bereitstellen
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <param name="variables"></param>
    ''' <returns></returns>
    Protected Function TryGetVariables(ordercode As IOrderCode, ByRef variables As Dictionary(Of String, String)) As Boolean
        ' result starts True and only the Case Else branch sets it False, so every listed series
        ' is reported as handled.
        Dim result As Boolean = True
        Select Case ordercode.Serie
            Case "DLQ-2014" : variables = Vars_DLQ(ordercode)
            Case "ADLQ-2014" : variables = Vars_ADLQ(ordercode)
            Case "AF-2014" : variables = Vars_AF(ordercode)
            Case "AH-2014" : variables = Vars_AH(ordercode)
            ' ASL-2014 and SL-2014 share one builder, as do LVS-2014 and Z-LVS-2014 further down.
            Case "ASL-2014" : variables = Vars_A_SL(ordercode)
            Case "AT-2014" : variables = Vars_AT(ordercode)
            Case "AWT-2014" : variables = Vars_AWT(ordercode)
            Case "SL-2014" : variables = Vars_A_SL(ordercode)
            Case "TR-2014" : variables = Vars_TR(ordercode)
            Case "TRS-2014" : variables = Vars_TRS(ordercode)
            Case "VAT-2014" : variables = Vars_VAT(ordercode)
            Case "X-GRILLE-Basic-2014" : variables = Vars_X_GRILLE_Basik(ordercode)
            Case "X-GRILLE-Cover-2014" : variables = Vars_X_GRILLE_Cover(ordercode)
            Case "DUK-2014"
                ' DUK-2014 is split by the signature key of part 01 option 01; any key other than
                ' F or V throws InvalidOperationException instead of returning False.
                Select Case ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                    Case "F" : variables = Vars_DUKF(ordercode)
                    Case "V" : variables = Vars_DUKV(ordercode)
                    Case Else : Throw New InvalidOperationException()
                End Select
            Case "TJN-2014" : variables = Vars_TJN(ordercode)
            Case "LVS-2014" : variables = Vars_DiscValves(ordercode)
            Case "Z-LVS-2014" : variables = Vars_DiscValves(ordercode)
            Case "QLE-2014" : variables = Vars_QLE(ordercode)
            Case "QLF-2014" : variables = Vars_QLF(ordercode)
            Case "QLV-2014" : variables = Vars_QLV(ordercode)
            Case "QLV-360-2014" : variables = Vars_QLV_360(ordercode)
            Case "ISH-2014" : variables = Vars_ISH(ordercode)
            Case "QSH-2014" : variables = Vars_QSH(ordercode)
            Case "DR30-2014" : variables = Vars_DR30(ordercode)
            Case "DID312-2014" : variables = Vars_DID312(ordercode)
            Case "DID632-2014" : variables = Vars_DID632(ordercode)
            Case "DID642" : variables = Vars_DID642(ordercode)
            Case "DID604-2014" : variables = Vars_DID604(ordercode)
            Case "DID614-2014" : variables = Vars_DID614(ordercode)
            Case "DID-R-2014" : variables = Vars_DID_R(ordercode)
            Case "DID-E2-2014" : variables = Vars_DID_E2(ordercode)
            Case "IDH-2014" : variables = Vars_IDH(ordercode)
            Case "QLI-2014" : variables = Vars_QLI(ordercode)
            Case "PL18-CS-2014" : variables = Vars_PL18_CS(ordercode)
            Case "WG-2014" : variables = Vars_WG2014(ordercode)
            Case "WGK-2014" : variables = Vars_WGK2014(ordercode)
            Case "QL-WE-2014"
                Dim presentation As String = ordercode.GetPart("01").GetOption("01").CurrentPresentation
                ' The letters are tested with Contains in the order E, R, O, so a presentation
                ' holding both E and R, such as "ER", goes to the E builder.
                If presentation.Contains("E") Then
                    variables = Vars_QLE_WE_E(ordercode)
                ElseIf presentation.Contains("R") Then
                    variables = Vars_QLE_WE_R(ordercode)
                ElseIf presentation.Contains("O") Then
                    variables = Vars_QLE_WE_O(ordercode)
                End If
            Case "QL-WF-2014"
                Dim presentation As String = ordercode.GetPart("01").GetOption("01").CurrentPresentation
                If presentation.Contains("E") Then
                    variables = Vars_QLE_WF_E(ordercode)
                ElseIf presentation.Contains("R") Then
                    variables = Vars_QLE_WF_R(ordercode)
                End If
            Case "QL-WFM-2014" : variables = Vars_QL_WFM_EO(ordercode)
            Case "QL-WFT-2014"
                Dim presentation As String = ordercode.GetPart("01").GetOption("01").CurrentPresentation
                If presentation.Contains("E") Then
                    variables = Vars_QLE_WFT_E(ordercode)
                ElseIf presentation.Contains("R") Then
                    variables = Vars_QLE_WFT_R(ordercode)
                End If
            Case "QL-WH-2014" : variables = Vars_QL_WH_RO(ordercode)
            ' Unknown series, including any series string spelled differently from these cases,
            ' end here with variables set to Nothing.
            Case Else : result = False : variables = Nothing
        End Select

        Return result
    End Function

#End Region

#Region "Baureihen Variablen"


#Region "DR30"

    ''' <summary>
    ''' Builds the DR30 parameter set: left and right hole patterns DL1..DL11 and DR1..DR11, divider
    ''' geometry, colour values and the VDIIND search string.
    ''' </summary>
    Private Function Vars_DR30(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim ByteGrenze As Integer = 4
        Dim Farbe1 As Integer, Farbe2 As Integer

        ' Record types 160, 300, 350 and 360 have no mapping in VDIINDEX_DR30, so their indices
        ' are -1.
        Dim VDIINDEX_160 As Integer = VDIINDEX_DR30(ordercode, "160")
        Dim VDIINDEX_200 As Integer = VDIINDEX_DR30(ordercode, "200")
        Dim VDIINDEX_250 As Integer = VDIINDEX_DR30(ordercode, "250")
        Dim VDIINDEX_260 As Integer = VDIINDEX_DR30(ordercode, "260")
        Dim VDIINDEX_300 As Integer = VDIINDEX_DR30(ordercode, "300")
        Dim VDIINDEX_350 As Integer = VDIINDEX_DR30(ordercode, "350")
        Dim VDIINDEX_360 As Integer = VDIINDEX_DR30(ordercode, "360")
        Dim VDIINDEX_400 As Integer = VDIINDEX_DR30(ordercode, "400")
        Dim VDIINDEX_450 As Integer = VDIINDEX_DR30(ordercode, "450")
        Dim VDIINDEX_460 As Integer = VDIINDEX_DR30(ordercode, "460")
        Dim VDIINDEX_500 As Integer, VDIINDEX_550 As Integer, VDIINDEX_560 As Integer
        Dim VDIINDEX_700 As Integer = VDIINDEX_DR30(ordercode, "700")
        Dim VDIINDEX_71001 As Integer = VDIINDEX_DR30(ordercode, "710.01")

        Dim VDIIND As String

        'Zwischenwerte
        VDIIND = CopyIndexToString(VDIINDEX_160, VDIINDEX_200, VDIINDEX_250, _
                                   VDIINDEX_260, VDIINDEX_300, VDIINDEX_350, _
                                   VDIINDEX_360, VDIINDEX_400, VDIINDEX_450, _
                                   VDIINDEX_460, VDIINDEX_500, VDIINDEX_550, _
                                   VDIINDEX_560, VDIINDEX_700)

        'Parametermerkung Initalisieren
        Dim Variablen As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX_160, VDIINDEX_200, VDIINDEX_250, _
                                   VDIINDEX_260, VDIINDEX_300, VDIINDEX_350, _
                                   VDIINDEX_360, VDIINDEX_400, VDIINDEX_450, _
                                   VDIINDEX_460, VDIINDEX_500, VDIINDEX_550, _
                                   VDIINDEX_560, VDIINDEX_700)

        Dim AT As Integer 'Anzahl Teiler
        Dim AD1 As Integer 'Anzahl Abstand über die T2 passt 1 Seite
        Dim AD2 As Integer

        Dim sArray(11) As Integer ' Ablochmuster links
        Dim sArray2(11) As Integer ' Ablochmuster rechts

        'Parameter
        Dim D As Double  'Nenndurchmesser oder Plattenstärke
        Dim LT As Double 'Teiler Gesamtlänge
        Dim LE As Double ' Gesamtlänge
        Dim T As Double  'Rasterteiler
        Dim T2 As Double 'T * 0.9
        Dim PS As Double 'Passungsbreite
        Dim r As Double 'Rollradius

        'Hilfswertert
        Dim Hilfstangle As Double()

        Dim Temp As Double

        Dim i As Integer
        Dim ipos As Integer
        Dim jpos As Integer
        Dim AnzahlAbstaende As Integer
        Dim tpos As Integer
        Dim dpos As Integer

        ' Holds 199 integers. Element 0 is never written, and two groups of nine 11-flag rows fill
        ' elements 1 to 99 and 100 to 198.
        Dim HilfsIndex(198) As Integer

        'Wertzuweisung für die Rasterung
        'Längenfaktor
        Hilfstangle = {0, 1030, 1030, 2030, 2030, 2030, 1400}
        'Ablochmuster
        ReDim sArray(11)
        ReDim sArray2(11)
        'Ablochmuster zuweisen
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 0}, 0, HilfsIndex, 1 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 1, 1, 0, 0, 0, 0, 0}, 0, HilfsIndex, 12 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 1, 1, 1, 0, 0, 0, 0, 0}, 0, HilfsIndex, 23 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 1, 1, 1, 1, 0, 0, 0, 0}, 0, HilfsIndex, 34 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 1, 1, 1, 1, 1, 0, 0, 0, 0}, 0, HilfsIndex, 45 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 1, 1, 1, 1, 1, 1, 0, 0, 0}, 0, HilfsIndex, 56 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 1, 1, 1, 1, 1, 1, 1, 0, 0, 0}, 0, HilfsIndex, 67 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0}, 0, HilfsIndex, 78 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0}, 0, HilfsIndex, 89 * ByteGrenze, 11 * ByteGrenze)

        ' The second group uses the same row layout starting at element 100, again with one more
        ' set flag per row, but the flags are added at different positions.
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 0}, 0, HilfsIndex, 100 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 0, 1, 1, 0, 0, 0, 0}, 0, HilfsIndex, 111 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 0, 1, 1, 1, 0, 0, 0}, 0, HilfsIndex, 122 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 1, 1, 1, 1, 0, 0, 0}, 0, HilfsIndex, 133 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 0, 1, 1, 1, 1, 1, 0, 0}, 0, HilfsIndex, 144 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 1, 1, 1, 1, 1, 1, 0, 0}, 0, HilfsIndex, 155 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 0, 1, 1, 1, 1, 1, 1, 1, 0}, 0, HilfsIndex, 166 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 1, 1, 1, 1, 1, 1, 1, 1, 0}, 0, HilfsIndex, 177 * ByteGrenze, 11 * ByteGrenze)
        Buffer.BlockCopy(New Integer() {0, 0, 1, 1, 1, 1, 1, 1, 1, 1, 1}, 0, HilfsIndex, 188 * ByteGrenze, 11 * ByteGrenze)
        'Initialisierung der Bohrlochposition
        'ipos : für Bohrlochposition links
        'jpos : für Bohrlochposition rechts
        'dpos : für Verteilung der Ablochreihen
        tpos = Fix(VDIINDEX_260 / 10) 'Zehnerstelle
        dpos = VDIINDEX_260 - (tpos * 10) 'Einerstelle
        ' 11 * (digit - 1) selects the row within a group, and (VDIINDEX_200 - 1) * 99 selects the
        ' group. With VDIINDEX_200 = 1 and digits 2 and 3, ipos = 11 and jpos = 22, so the loop
        ' copies elements 12..22 (row 2) and 23..33 (row 3). With VDIINDEX_200 = 2, both reads
        ' move up by 99.
        ipos = 11 * (tpos - 1) + (VDIINDEX_200 - 1) * 99
        jpos = 11 * (dpos - 1) + (VDIINDEX_200 - 1) * 99
        ' A zero digit or a position outside 0..187 leaves that side all zeros. The bound 188
        ' keeps ipos + 11 at or below element 198. A VDIINDEX_200 of -1 shifts both positions
        ' below zero, so both patterns stay zero.
        Dim bLinks As Boolean = (tpos > 0) And (ipos >= 0) And (ipos < 188)
        Dim bRechts As Boolean = (dpos > 0) And (jpos >= 0) And (jpos < 188)
        i = 0
        ' Fills slots 1 to 11 only; slot 0 of both arrays is never read.
        Do
            i += 1
            If bLinks Then
                sArray(i) = HilfsIndex(ipos + i)
            End If
            If bRechts Then
                sArray2(i) = HilfsIndex(jpos + i)
            End If
        Loop While i < 11
        T = 100
        T2 = T * 0.9
        ' VDIINDEX_700 indexes V110 and the seven-entry Hilfstangle directly, so it must lie in
        ' 0..6. A -1 from an unmatched 700 lookup makes these lookups throw.
        D = CDbl(V110(VDIINDEX_700).sArray(7))
        r = D / 2 + 3
        Temp = Hilfstangle(VDIINDEX_700)
        LT = CDbl(V110(VDIINDEX_700).V71001(VDIINDEX_71001).sArray(2))
        ' Example: LT = 2500 with Temp = 1030 gives Fix(2.43) = 2. Since 2500 / 2 - 7 = 1243
        ' exceeds 1030, AT becomes 3 and LE = 826.33.
        AT = Fix(LT / Temp)
        ' A quotient of 0 becomes 1 and 1 becomes 2, so the divisions by AT below never divide by
        ' zero for a non-negative LT.
        If AT <= 1 Then AT += 1
        ' Adds one more divider when the pieces, less 7 each, would still be longer than the
        ' length factor.
        If Temp < ((LT / AT) - 7) Then AT += 1
        LE = LT / AT - 7
        ' CInt rounds to the nearest integer, halves to even. Continuing the example, (826.33 -
        ' 150) / 90 + 1 = 8.51, which gives 9.
        AnzahlAbstaende = CInt((LE - 150) / T2 + 1)
        ' PS is half of what remains of LE after the spaced holes. In the example, (826.33 - 8 *
        ' 90) / 2 = 53.17.
        PS = (LE - (AnzahlAbstaende - 1) * T2) / 2
        ' Splits the gaps minus two between the sides, the larger half to AD1. In the example, AD1
        ' = 4 and AD2 = 9 - 4 - 2 = 3.
        AD1 = Fix((AnzahlAbstaende - 1) / 2)
        AD2 = AnzahlAbstaende - AD1 - 2
        Farbe1 = VDIINDEX_450
        ' VDIINDEX_DR30 returns 1 for both 450 and 460, so FARBE1 is 1 and FARBE2 is 21.
        Farbe2 = VDIINDEX_460 + 20


        ' Overwrites the CopyIndexToString result. Each field is the index padded to three digits,
        ' or ??? when the index is 0 or below. With 200 = 1 and 260 = 23 this gives
        ' ???/001/???/023/???/???/???.
        VDIIND = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", _
                               If(VDIINDEX_160 > 0, VDIINDEX_160.ToString("000"), "???"), _
                               If(VDIINDEX_200 > 0, VDIINDEX_200.ToString("000"), "???"), _
                               If(VDIINDEX_250 > 0, VDIINDEX_250.ToString("000"), "???"), _
                               If(VDIINDEX_260 > 0, VDIINDEX_260.ToString("000"), "???"), _
                               If(VDIINDEX_300 > 0, VDIINDEX_300.ToString("000"), "???"), _
                               If(VDIINDEX_350 > 0, VDIINDEX_350.ToString("000"), "???"), _
                               If(VDIINDEX_360 > 0, VDIINDEX_360.ToString("000"), "???"))

        ' Dictionary.Add throws ArgumentException for an existing key, so none of these names may
        ' already be in the dictionary returned by CopyIndexToDic.
        Variablen.Add("D", D.ToString())
        Variablen.Add("LT", LT.ToString())
        Variablen.Add("LE", LE.ToString())
        Variablen.Add("T", T.ToString())
        Variablen.Add("T2", T2.ToString())
        Variablen.Add("PS", PS.ToString())
        Variablen.Add("R", r.ToString())
        Variablen.Add("AT", AT.ToString())
        Variablen.Add("AD1", AD1.ToString())
        Variablen.Add("AD2", AD2.ToString())
        ' DL1..DL11 come from slots 1..11 of the left pattern; DR1..DR11 below come from the right
        ' pattern.
        Variablen.Add("DL1", sArray(1).ToString())
        Variablen.Add("DL2", sArray(2).ToString())
        Variablen.Add("DL3", sArray(3).ToString())
        Variablen.Add("DL4", sArray(4).ToString())
        Variablen.Add("DL5", sArray(5).ToString())
        Variablen.Add("DL6", sArray(6).ToString())
        Variablen.Add("DL7", sArray(7).ToString())
        Variablen.Add("DL8", sArray(8).ToString())
        Variablen.Add("DL9", sArray(9).ToString())
        Variablen.Add("DL10", sArray(10).ToString())
        Variablen.Add("DL11", sArray(11).ToString())

        Variablen.Add("DR1", sArray2(1).ToString())
        Variablen.Add("DR2", sArray2(2).ToString())
        Variablen.Add("DR3", sArray2(3).ToString())
        Variablen.Add("DR4", sArray2(4).ToString())
        Variablen.Add("DR5", sArray2(5).ToString())
        Variablen.Add("DR6", sArray2(6).ToString())
        Variablen.Add("DR7", sArray2(7).ToString())
        Variablen.Add("DR8", sArray2(8).ToString())
        Variablen.Add("DR9", sArray2(9).ToString())
        Variablen.Add("DR10", sArray2(10).ToString())
        Variablen.Add("DR11", sArray2(11).ToString())
        ' The 710.01 index goes out as I71001 and also selected the V71001 entry that LT was read
        ' from.
        Variablen.Add("I71001", VDIINDEX_71001.ToString())

        Variablen.Add("FARBE1", Farbe1.ToString())
        Variablen.Add("FARBE2", Farbe2.ToString())

        'Variablen der VDI_Recherchestring hinzufügen
        Variablen.Add("VDIIND", VDIIND)

        Return Variablen
    End Function

    'Ermittlung die VDI-Index für DR30
    Private Function VDIINDEX_DR30(ordercode As IOrderCode, Satzart As String) As Integer
        ' -1 is the result for unmapped record types and for presentations no case matches.
        Dim Index As Integer = -1

        ' The single-pass loop gives Exit Do a target, so the 700 search can leave both the For
        ' Each and the Select at once.
        Do
            Select Case Satzart
                Case "160"
                Case "200" ' für die Richtig
                    ' Only presentations O and U map, to 1 and 2. Anything else leaves -1, which
                    ' Vars_DR30 turns into an empty pattern and ??? in VDIIND.
                    Select Case ordercode.GetPart("01").GetOption("02").CurrentPresentation
                        Case "O" : Index = 1
                        Case "U" : Index = 2
                    End Select
                Case "250" : Index = 0
                Case "260" ' der Dichtungsreihen
                    Dim YieldDr, Xie As Integer
                    YieldDr = ordercode.GetPart("02").GetOption("04").CurrentPresentation
                    Xie = ordercode.GetPart("03").GetOption("04").CurrentPresentation
                    ' The presentations are converted implicitly to Integer, so a non-numeric
                    ' value throws InvalidCastException. Example: presentations 3 and 4 give (3 -
                    ' 1) * 10 + (4 - 1) = 23.
                    Index = (YieldDr - 1) * 10 + (Xie - 1)
                Case "300"
                    'not in use
                Case "350"
                    'not in use
                Case "360"
                    'not in use
                Case "400"
                    ' Reads the same part 01 option 02 presentation as the 200 case, but matches a
                    ' different set of values.
                    Select Case ordercode.GetPart("01").GetOption("02").CurrentPresentation
                        Case "none" : Index = 1 'keine Drosselung
                        Case "P1" : Index = 2 ' nur eine Drosselung
                        Case "PS" : Index = 3
                    End Select
                Case "450"
                    'Magnetantrieb
                    Index = 1
                Case "460"
                    'Handbetätigung
                    Index = 1

                Case "700"
                    'für den Rastertyp
                    For Each VDI700 In V110.V700
                        ' Null entries are skipped, and the first entry whose Nenndurchmesser
                        ' equals part 05 option 01 wins.
                        If VDI700 IsNot Nothing AndAlso VDI700.Nenndurchmesser = ordercode.GetPart("05").GetOption("01").CurrentPresentation Then
                            Index = VDI700.Index
                            Exit Do
                        End If
                    Next

                Case "710.01"
                    ' The recursive 700 lookup must have found an entry, because its result
                    ' indexes V110 directly.
                    Dim vb = VDIINDEX_DR30(ordercode, "700")
                    Dim value As Integer = ordercode.GetPart("05").GetOption("02").CurrentPresentation
                    Dim VDI71001 As VDI100.VDI71001 = Nothing
                    ' Any followed by First scans V71001 twice. The first entry whose sx equals
                    ' the converted part 05 option 02 presentation supplies the index, and no
                    ' match leaves -1.
                    If V110(vb).V71001.Any(Function(V) V.sx = value) Then
                        VDI71001 = V110(vb).V71001.First(Function(V) V.sx = value)
                    End If
                    If Not IsNothing(VDI71001) Then
                        Index = VDI71001.Index
                    End If
            End Select
        Loop While False

        Return Index
    End Function

#End Region

#End Region

End Class
