' Builds the variable dictionaries for the DID312 and DID600B cases from an order code. Each Vars_
' function first asks its VDIINDEX_ function for one index per record type (the Satzart strings
' such as "160" or "700"). That function reads flags from the Auftragsschl part, reads the
' Variante or Nenngroesse part, or searches V110.V700, and returns -1 when nothing matches. The
' Vars_ function turns those indices into dimensions, sign factors and colour numbers, partly
' using the row V110(index).V730(1).sArray found for record type 700. It adds them as strings to
' the dictionary started by CopyIndexToDic, and a slash-separated index string goes in under
' VDIIND.
Imports Tools.Interchange

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Collects the DID312 indices, derives the measures from the 700 table row and the
    ''' Nenngroesse, and returns everything as strings. Dictionary.Add throws if CopyIndexToDic has
    ''' already stored any of the keys added at the end.
    ''' </summary>
    Private Function Vars_DID312(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim IndexDB As Integer = VDIINDEX_DID312(ordercode, "160")
        Dim IndexKS As Integer = VDIINDEX_DID312(ordercode, "200")
        Dim Indexarr As Integer = VDIINDEX_DID312(ordercode, "250")
        Dim IndexAE As Integer = VDIINDEX_DID312(ordercode, "260")
        Dim IndexAC As Integer = VDIINDEX_DID312(ordercode, "300")
        Dim IndexSI As Integer = VDIINDEX_DID312(ordercode, "350")
        Dim IndexSW As Integer = VDIINDEX_DID312(ordercode, "360")
        Dim IndexRTZ As Integer = VDIINDEX_DID312(ordercode, "400")
        Dim IndexRSZ As Integer = VDIINDEX_DID312(ordercode, "450")
        Dim IndexRSK As Integer = VDIINDEX_DID312(ordercode, "460")
        ' IndexVW gets no value from the index function, so it holds 0 when passed to the copy
        ' helpers below.
        Dim IndexVW As Integer
        Dim IndexAent As Integer = VDIINDEX_DID312(ordercode, "700")

        '################
        'indexstr
        '################
        Dim indexstr As String = CopyIndexToString(IndexDB, IndexKS, Indexarr, IndexAE, IndexAC, IndexSI,
            IndexSW, IndexRTZ, IndexRSZ, IndexRSK, IndexVW, 0, 0, IndexAent, 0)

        '##################################################
        '#############varsdic beinhaltet Variablen############
        '##################################################
        Dim varsdic As Dictionary(Of String, String) = CopyIndexToDic(IndexDB, IndexKS, Indexarr, IndexAE, IndexAC, IndexSI,
            IndexSW, IndexRTZ, IndexRSZ, IndexRSK, IndexVW, 0, 0, IndexAent, 0)

        '######################################################
        'Entlüftung merken
        '######################################################
        Dim d As Double = 0
        Dim m As Double = 0
        Dim h As Double = 0
        Dim hs As Double = 0
        Dim b As Double = 0
        Dim bz As Double = 0
        ' Without a 700 match (-1) all six measures stay 0, so ll, N and HK take their defaults
        ' below.
        If IndexAent > 0 Then
            ' The sArray fields are read by position: 3 becomes d, 5 h, 6 hs, 7 bz and 8 b; field
            ' 4 is not read here. CDbl throws on text that is not a number.
            d = CDbl(V110(IndexAent).V730(1).sArray(3))
            ' m is the first "x"-separated number of the Nenngroesse, e.g. 2500 from "2500x...".
            ' CInt rounds a fractional value before it is stored in the Double.
            m = CInt(ordercode.Part(eOrderCodePart.Nenngroesse).Split("x"c)(0))
            h = CDbl(V110(IndexAent).V730(1).sArray(5))
            hs = CDbl(V110(IndexAent).V730(1).sArray(6))
            bz = CDbl(V110(IndexAent).V730(1).sArray(7))
            b = CDbl(V110(IndexAent).V730(1).sArray(8))
        End If


        '############################
        'Wellenabtrieb
        '############################
        Dim WellenabtriebRechts As Boolean = (IndexKS = 2)
        ' IndexKS comes from record type 200: 2 for RR/RL, 3 for LR/LL, 4 for MR/ML. Any other
        ' value leaves all three flags false.
        Dim WellenabtriebLinks As Boolean = (IndexKS = 3)
        Dim WellenabtriebBeide As Boolean = (IndexKS = 4)

        '############################
        'Arm
        '############################
        Dim ArmrechtsAusGesehen_2o4 As Boolean = (Indexarr = 2)
        ' From record type 250: 2 when a right-hand code was found, 3 for a left-hand one; -1 sets
        ' neither flag.
        Dim ArmlinksAusGesehen_2o4 As Boolean = (Indexarr = 3)

        '############################
        'Spulrichtung
        '############################
        Dim Spulrichtung1 As Boolean = (IndexAE = 5)
        ' From record type 260: 5 to 8 are the LL/RR codes combined with AV/AH; 1 or -1 leaves all
        ' four flags false.
        Dim Spulrichtung2 As Boolean = (IndexAE = 6)
        Dim Spulrichtung3 As Boolean = (IndexAE = 7)
        Dim Spulrichtung4 As Boolean = (IndexAE = 8)

        Dim HK As Double = 8.0 'Hartkartonkerndicke

        ' HK drops to 2 only when b lies strictly between 299 and 301, i.e. b is about 300.
        If b > 299 And b < 301 Then HK = 2.0


        Dim N As Double = 1.0
        ' A d above 2099 doubles N: d = 2100 gives 2, d = 2099 keeps 1.
        If d > 2099 Then N = 2.0

        Dim ll As Double = 0
        ' ll is an offset taken from m minus d. With m = 2500 and d = 2000 it is 500 for right, 0
        ' for left and 250 for both; without any shaft flag it stays 0.
        If WellenabtriebRechts Then ll = m - d
        If WellenabtriebLinks Then ll = 0
        If WellenabtriebBeide Then ll = (m - d) / 2

        Dim S As Double = 1
        If ArmrechtsAusGesehen_2o4 Then S = 1.0
        ' A left arm flips the sign to -1; a right arm or no arm index keeps 1.
        If ArmlinksAusGesehen_2o4 Then S = -1.0

        Dim sr As Double = 1
        'eine Variable sr wird deklariert und mit dem Wert 1 belegt. (Für den Spulrichtungsfaktor.)
        If Spulrichtung1 Then sr = 1
        ' Cases 6 and 8 (the AH variants) give -1, cases 5 and 7 give 1, and everything else keeps
        ' the default 1.
        If Spulrichtung2 Then sr = -1
        If Spulrichtung3 Then sr = 1
        If Spulrichtung4 Then sr = -1

        '##Grundfarbe Holz
        Dim farbe1 As Integer = 0
        ' Colour 19 is kept unless IndexRTZ (record 400, Variante "P1") is above 1 and IndexRSZ is
        ' positive. VDIINDEX_DID312 leaves -1 for record type 450, so with the shown index
        ' function farbe1 stays 19.
        If Not (IndexRTZ > 1) Then
            farbe1 = 19
        Else
            farbe1 = 19
            If IndexRSZ > 0 Then
                farbe1 = IndexRSZ
            End If
        End If

        '##Randfarbehartkarton
        Dim farbe2 As Integer = 2
        ' The border colour follows the same rule with IndexRSK from record 460. The index
        ' function also leaves that record at -1, so farbe2 stays 2.
        If Not (IndexRTZ > 1) Then
            farbe2 = 2
        Else
            farbe2 = 2
            If IndexRSK > 0 Then
                farbe2 = IndexRSK
            End If
        End If

        '###VDI ###
        indexstr = $"{If(IndexDB > 0, IndexDB.ToString("000"), "???")}/{If(IndexKS > 0, IndexKS.ToString("000"), "???")}/{If(Indexarr > 0, Indexarr.ToString("000"), "???")}/{If(IndexAE > 0, IndexAE.ToString("000"), "???")}/{If(IndexAC > 0, IndexAC.ToString("000"), "???")}/{If(IndexSI > 0, IndexSI.ToString("000"), "???")}/{If(IndexSW > 0, IndexSW.ToString("000"), "???")}"

        ' VDIIND gets the string built just above: the first seven indices as three-digit numbers
        ' joined by "/", with "???" for any index of 0 or below. For example, 1, 2, 2, 7, 2, -1,
        ' -1 gives "001/002/002/007/002/???/???"; records 350 and 360 return -1 here, so the last
        ' two places always read "???". The keys do not follow the local names: LN holds d, D
        ' holds h, H holds hs and HS holds bz.
        varsdic.Add("LN", d.ToString())
        varsdic.Add("L", m.ToString())
        varsdic.Add("D", h.ToString())
        varsdic.Add("H", hs.ToString())
        varsdic.Add("HS", bz.ToString())
        varsdic.Add("B", b.ToString())
        varsdic.Add("LL", ll.ToString())
        varsdic.Add("HK", HK.ToString())
        varsdic.Add("S", S.ToString())
        ' T carries the winding factor sr.
        varsdic.Add("T", sr.ToString())
        varsdic.Add("N", N.ToString())
        varsdic.Add("FARBE1", farbe1.ToString())
        varsdic.Add("FARBE2", farbe2.ToString())
        varsdic.Add("VDIIND", indexstr)

        Return varsdic
    End Function


    ''' <summary>
    ''' Returns the DID312 index for one record type (Satzart), or -1 when nothing matches or the
    ''' type is not handled. Flag checks use ordercode.Query on the Auftragsschl part. When several
    ''' flags are present the last matching If wins, so the order of the If lines sets the priority.
    ''' </summary>
    Private Function VDIINDEX_DID312(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim VDIINDEX As Integer = -1
        Dim splitOrdercode As String() = ordercode.Part(eOrderCodePart.Auftragsschl).Split("-"c)
        Dim GANNTNO As Boolean 'Loop ja oder nein
        ' GANNTNO is set True at the start of the pass, so the Do ... Loop Until body runs exactly
        ' once.
        Do
            GANNTNO = True

            Select Case Satzart
                Case "160"
                    '##################################
                    '###Indexnummer Lageranordnung 160 ###
                    '#################################
                    'LR gibts leider doppelt
                    If ordercode.Query("LR", eOrderCodePart.Auftragsschl) Then VDIINDEX = 1
                    ' Priority runs downward: GQ beats LQ, which beats GL, which beats LR, since
                    ' each later hit overwrites the value. LR also feeds record types 200 and 250.
                    If ordercode.Query("GL", eOrderCodePart.Auftragsschl) Then VDIINDEX = 2
                    If ordercode.Query("LQ", eOrderCodePart.Auftragsschl) Then VDIINDEX = 3
                    If ordercode.Query("GQ", eOrderCodePart.Auftragsschl) Then VDIINDEX = 4

                Case "200"
                    '####################################
                    '###IndexNummer Wellenabtrieb 200 ###
                    '####################################
                    If ordercode.Query("RR", eOrderCodePart.Auftragsschl) Or ordercode.Query("RL", eOrderCodePart.Auftragsschl) Then VDIINDEX = 2
                    ' When several codes are present the later line wins: LR/LL (3) beats MR/ML
                    ' (4), which beats RR/RL (2).
                    If ordercode.Query("MR", eOrderCodePart.Auftragsschl) Or ordercode.Query("ML", eOrderCodePart.Auftragsschl) Then VDIINDEX = 4
                    If ordercode.Query("LR", eOrderCodePart.Auftragsschl) Or ordercode.Query("LL", eOrderCodePart.Auftragsschl) Then VDIINDEX = 3

                Case "250"
                    '################################
                    '###IndexNummer Armrichtung 250 ###
                    '################################
                    If ordercode.Query("RR", eOrderCodePart.Auftragsschl) Or ordercode.Query("MR", eOrderCodePart.Auftragsschl) Or ordercode.Query("LR", eOrderCodePart.Auftragsschl) Then VDIINDEX = 2
                    ' A left code (3) overrides a right code (2) if both are present.
                    If ordercode.Query("RL", eOrderCodePart.Auftragsschl) Or ordercode.Query("ML", eOrderCodePart.Auftragsschl) Or ordercode.Query("LL", eOrderCodePart.Auftragsschl) Then VDIINDEX = 3

                Case "260"
                    '################################
                    '###IndexNummer Spulrichtung 260 ###
                    '################################
                    If Not (ordercode.Query("AH", eOrderCodePart.Auftragsschl) Or ordercode.Query("AV", eOrderCodePart.Auftragsschl)) Then VDIINDEX = 1
                    ' The value is 1 only when neither AH nor AV appears. AH or AV without LL or
                    ' RR, e.g. MR with AV, leaves -1.
                    If ordercode.Query("LL", eOrderCodePart.Auftragsschl) And ordercode.Query("AV", eOrderCodePart.Auftragsschl) Then VDIINDEX = 5
                    If ordercode.Query("LL", eOrderCodePart.Auftragsschl) And ordercode.Query("AH", eOrderCodePart.Auftragsschl) Then VDIINDEX = 6
                    If ordercode.Query("RR", eOrderCodePart.Auftragsschl) And ordercode.Query("AV", eOrderCodePart.Auftragsschl) Then VDIINDEX = 7
                    If ordercode.Query("RR", eOrderCodePart.Auftragsschl) And ordercode.Query("AH", eOrderCodePart.Auftragsschl) Then VDIINDEX = 8

                Case "300"
                    '###################################
                    '###IndexNummer Abstreifer 300 ###
                    '###################################
                    'nur die einlaßseitige prüfen
                    If ordercode.Query("2", eOrderCodePart.Auftragsschl) Then VDIINDEX = 1
                    ' "4" overrides "2" when both appear; neither gives -1.
                    If ordercode.Query("4", eOrderCodePart.Auftragsschl) Then VDIINDEX = 2

                ' These record types set nothing and return -1.
                Case "360", "350", "460", "450"
                    '###################################
                    ' Messen
                    '###################################

                Case "400"

                    '#####################################################################
                    '###IndexNummer Riemenumlenkung zum Flügel kein Index in Datenbank ###
                    '#####################################################################
                    Select Case ordercode.Part(eOrderCodePart.Variante)
                        ' Any Variante other than "0" and "P1" leaves -1.
                        Case "0"
                            VDIINDEX = 1
                        Case "P1"
                            VDIINDEX = 2
                    End Select

                Case "700"
                    '#####################################
                    '###IndexNummer Entlüftung 700 ###
                    '#####################################
                    For Each v As VDI100.VDI700 In V110.V700
                        'Wenn der AT dem der Datenbank entspricht, dann wird der Index Übernommen
                        If v IsNot Nothing AndAlso $"{v.Nenngroesse}" = ordercode.Part(eOrderCodePart.Nenngroesse) Then
                            ' The first entry whose Nenngroesse text equals the order's
                            ' Nenngroesse exactly wins. v.Index is later used as the position into
                            ' V110.
                            VDIINDEX = v.Index
                            Exit For
                        End If
                    Next

                    ' When no exact match exists, the first entry that agrees on the second and
                    ' third "x" segments is taken and the first segment is ignored; e.g. order
                    ' 1500x2000x300 matches an entry 1200x2000x300. Both strings need at least
                    ' three segments, or the index access throws IndexOutOfRangeException.
                    If VDIINDEX = -1 Then
                        For Each v As VDI100.VDI700 In V110.V700
                            'Das ist die Baulänge
                            If v IsNot Nothing Then
                                If v.Nenngroesse.Split("x"c)(1) = ordercode.Part(eOrderCodePart.Nenngroesse).Split("x"c)(1) AndAlso
                                    v.Nenngroesse.Split("x"c)(2) = ordercode.Part(eOrderCodePart.Nenngroesse).Split("x"c)(2) Then
                                    VDIINDEX = v.Index
                                    Exit For
                                End If
                            End If
                        Next
                    End If

            End Select

            '######################################################################
            '######################################################################
            '######################################################################

            '#############################################
        Loop Until GANNTNO 'ENDE LOOP

        Return VDIINDEX
    End Function


    ''' <summary>
    ''' Collects the DID600B indices, derives the widths Lh and L1, the depth D, the offsets LL and
    ''' LA and the sign S, and returns them with the indices as strings. The blocks that set LL run
    ''' in a fixed order, and later blocks overwrite earlier ones.
    ''' </summary>
    Private Function Vars_DID600B(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim IndexFuss As Integer = VDIINDEX_DID600B(ordercode, "160")
        Dim IndexSei As Integer = VDIINDEX_DID600B(ordercode, "200")
        Dim IndexHoe As Integer = VDIINDEX_DID600B(ordercode, "250")
        Dim IndexAEn As Integer = VDIINDEX_DID600B(ordercode, "260")
        Dim IndexAAb As Integer = VDIINDEX_DID600B(ordercode, "300")
        Dim IndexAHo As Integer = VDIINDEX_DID600B(ordercode, "350")
        Dim IndexKgs As Integer = VDIINDEX_DID600B(ordercode, "360")
        Dim IndexWiA As Integer = VDIINDEX_DID600B(ordercode, "400")
        Dim IndexKEi As Integer = VDIINDEX_DID600B(ordercode, "450")
        Dim IndexAba As Integer = VDIINDEX_DID600B(ordercode, "460")
        Dim IndexSol As Integer = VDIINDEX_DID600B(ordercode, "500")
        Dim IndexWiS As Integer = VDIINDEX_DID600B(ordercode, "550")
        Dim IndexWLS As Integer = VDIINDEX_DID600B(ordercode, "560")
        Dim IndexAent As Integer = VDIINDEX_DID600B(ordercode, "700")

        '################
        'indexstr
        '################
        Dim indexstr As String = CopyIndexToString(IndexFuss, IndexSei, IndexHoe, IndexAEn, IndexAAb, IndexAHo,
            IndexKgs, IndexWiA, IndexKEi, IndexAba, IndexSol, IndexWiS, IndexWLS, IndexAent, 0)

        '##################################################
        '#############varsdic beinhaltet Variablen############
        '##################################################
        Dim varsdic As Dictionary(Of String, String) = CopyIndexToDic(IndexFuss, IndexSei, IndexHoe, IndexAEn, IndexAAb, IndexAHo,
            IndexKgs, IndexWiA, IndexKEi, IndexAba, IndexSol, IndexWiS, IndexWLS, IndexAent, 0)

        '########################################
        '###Variablendefinitionen ermitteln ###
        '#########################################
        Dim Lh As Double 'Horizontalkasten (Breite des Horizontalkastens)
        Dim L1 As Double
        Dim D As Double
        Dim LL As Double
        Dim LA As Double
        Dim S As Double

        Dim Schraege As Boolean = False
        Dim Bodenplatte As Boolean = False
        Dim obenDicht As Boolean = False
        Dim arrbeinhaltetkeinenX As Boolean = False
        Dim untenDicht As Boolean = False
        Dim ElektBox_Var_1_LA As Boolean = False
        Dim ElektBox_Var_2_LA As Boolean = False

        ' An IndexAent of 0 also counts as a match here; -1 from a failed search takes the Else
        ' branch.
        If IndexAent >= 0 Then
            ' Lh is the second Nenngroesse segment minus 100, e.g. 2000 gives 1900. With a 700
            ' match, L1 and D come from fields 4 and 5 of that row.
            Lh = CDbl(ordercode.Part(eOrderCodePart.Nenngroesse).Split("x"c)(1)) - 100.0
            L1 = CDbl(V110(IndexAent).V730(1).sArray(4))
            D = CDbl(V110(IndexAent).V730(1).sArray(5))

        Else
            Lh = CDbl(ordercode.Part(eOrderCodePart.Nenngroesse).Split("x"c)(1)) - 100.0
            ' Without a table row L1 is the raw second segment, so L1 - Lh is always 100. D is 123
            ' up to 1800 and 158 above, e.g. L1 = 2000 gives D = 158.
            L1 = CDbl(ordercode.Part(eOrderCodePart.Nenngroesse).Split("x"c)(1))
            If L1 <= 1800.0 Then
                D = 123
            Else
                D = 158
            End If
        End If

        ' This is the default LL when none of the variant blocks below applies, e.g. L1 = 2300 and
        ' Lh = 1900 give 343.
        LL = L1 - Lh - 57.0
        LA = 0.0

        ' IndexHoe comes from record 250: 2 to 4 for the M group (R, L, M/S) and 5 to 10 for the H
        ' group.
        Dim Standard_LF1 As Boolean = (IndexHoe = 2)
        Dim Standard_LF1_2 As Boolean = (IndexHoe = 3)
        Dim Standard_LF7 As Boolean = (IndexHoe = 4)
        Dim Standard_LE7 As Boolean = (IndexHoe = 5)
        Dim Standard_LE6 As Boolean = (IndexHoe = 6)
        Dim Standard_LF2 As Boolean = (IndexHoe = 7)
        Dim Standard_LE2 As Boolean = (IndexHoe = 8)
        Dim Standard_LF2_1 As Boolean = (IndexHoe = 9)
        Dim Standard_LE2_1 As Boolean = (IndexHoe = 10)

        ' IndexAEn comes from record 260. A value of 1 (five or fewer order-code segments) or -1
        ' sets no flag, and 4 is never produced.
        Dim ElektBox_Var_1 As Boolean = (IndexAEn = 2)
        Dim ElektBox_Var_2 As Boolean = (IndexAEn = 3)
        Dim ElektBox_Var_5 As Boolean = (IndexAEn = 5)
        Dim ElektBox_Var_6 As Boolean = (IndexAEn = 6)
        Dim ElektBox_Var_7 As Boolean = (IndexAEn = 7)
        Dim ElektBox_Var_8 As Boolean = (IndexAEn = 8)

        '###########################################################################################################################################################
        'Standardvariante oder Standardvariante 1 bzw. 2
        '############################################################################3
        If Standard_LF7 Or Standard_LF2_1 Or Standard_LE2_1 Then
            ' Index 4, 9 or 10 selects the slanted layout.
            Schraege = True
        End If

        If Schraege Then
            ' A gap L1 - Lh below 101 cancels the slant and marks the special case handled further
            ' down. Without a table row the gap is exactly 100, so the slant is always cancelled
            ' then.
            arrbeinhaltetkeinenX = (L1 - Lh) < 101
            If arrbeinhaltetkeinenX Then
                Schraege = False
            End If
        End If

        '###########################################################################################################################################################
        'Stellung der unteren Aufbauhartkartonplatte
        '###########################################################################################################################################################
        If Standard_LF1 Or Standard_LE7 Or Standard_LE6 Then
            Bodenplatte = True
        End If

        If Standard_LF1_2 Or Standard_LF2 Or Standard_LE2 Then
            untenDicht = True
        End If
        '###########################################################################################################################################################
        'Stellung der oberen Aufbauhartkartonplatte
        '###########################################################################################################################################################
        If Standard_LE6 Or Standard_LE2 Or Standard_LE2_1 Then
            ' Bodenplatte (2, 5, 6) and untenDicht (3, 7, 8) come from different index values, so
            ' at most one is set. obenDicht (6, 8, 10) can combine with either.
            obenDicht = True
        End If


        '#######################
        '#####Obenkasten für jede Variante LA
        '#######################
        If ElektBox_Var_1 Or ElektBox_Var_5 Or ElektBox_Var_6 Then
            ' IndexAEn 2, 5 or 6 selects the first LA formula, and 3, 7 or 8 selects the mirrored
            ' one.
            ElektBox_Var_1_LA = True
        End If

        If ElektBox_Var_2 Or ElektBox_Var_7 Or ElektBox_Var_8 Then
            ElektBox_Var_2_LA = True
        End If


        '###########################################################################################################################################################
        'wenn untere Platte dicht
        '###########################################################################################################################################################
        If Bodenplatte Then
            ' With the bottom plate LL is 57 if the top is also closed. Otherwise it is the
            ' default gap minus 57 again, so this branch changes LL only in the closed-top case.
            If obenDicht Then
                LL = 57
            Else
                LL = L1 - Lh - 57
            End If
        End If

        If untenDicht Then
            If obenDicht Then
                ' With L1 = 2300 and Lh = 1900, a closed top gives 357 and an open top gives 43.
                LL = L1 - Lh - 43
            Else
                LL = 43
            End If
        End If

        'Zusatzpruefung der falalen Variante
        If arrbeinhaltetkeinenX Then
            ' This applies only to indices 4, 9 and 10 with a gap under 101: index 10 (closed top)
            ' gives 57, while 4 and 9 give 43.
            If obenDicht Then
                LL = 57
            Else
                LL = 43
            End If
        End If

        '###########################################################################################################################################################
        'wenn Schraege dann halbe Laenge
        '###########################################################################################################################################################
        If Schraege Then
            ' LL becomes half the gap, e.g. 400 gives 200. This block runs last, so it overrides
            ' every earlier LL value.
            LL = (L1 - Lh) / 2
        End If

        S = 1.0
        ' S flips the sign of LA when the top is closed.
        If obenDicht Then S = -1.0

        If ElektBox_Var_1_LA Then
            ' With L1 = 2000 and an open top, the first group gives 900 and the second -900; a
            ' closed top swaps the signs. If neither group applies, LA stays 0.
            LA = (L1 / 2 - 100) * S
        End If

        If ElektBox_Var_2_LA Then
            LA = (-L1 / 2 + 100) * S
        End If


        '##Grundfarbe Holz
        Dim farbe1 As Integer = 0
        ' IndexWiA comes from record 400, where Variante "P1" gives 2. IndexKEi and IndexAba come
        ' from records 450 and 460, for which the index function returns -1, so farbe1 stays 19
        ' and farbe2 stays 2.
        If Not (IndexWiA > 1) Then
            farbe1 = 19

        Else
            farbe1 = 19
            If IndexKEi > 0 Then farbe1 = IndexKEi
        End If

        '##Randfarbehartkarton
        Dim farbe2 As Integer = 2
        If Not (IndexWiA > 1) Then
            farbe2 = 2

        Else
            farbe2 = 2
            If IndexAba > 0 Then farbe2 = IndexAba
        End If

        '###VDI ###
        indexstr = $"{If(IndexFuss > 0, IndexFuss.ToString("000"), "???")}/{If(IndexSei > 0, IndexSei.ToString("000"), "???")}/{If(IndexHoe > 0, IndexHoe.ToString("000"), "???")}/{If(IndexAEn > 0, IndexAEn.ToString("000"), "???")}/{If(IndexAAb > 0, IndexAAb.ToString("000"), "???")}/{If(IndexAHo > 0, IndexAHo.ToString("000"), "???")}/{If(IndexKgs > 0, IndexKgs.ToString("000"), "???")}"

        ' The index function never sets IndexFuss (160), IndexAHo (350) or IndexKgs (360), so the
        ' first, sixth and seventh places of VDIIND always read "???". For example, 2, 5, 5, 2 for
        ' the others gives "???/002/005/005/002/???/???".
        varsdic.Add("LH", Lh.ToString())
        varsdic.Add("L1", L1.ToString())
        varsdic.Add("D", D.ToString())
        varsdic.Add("LL", LL.ToString())
        varsdic.Add("LA", LA.ToString())
        varsdic.Add("S", S.ToString())
        varsdic.Add("FARBE1", farbe1.ToString())
        varsdic.Add("FARBE2", farbe2.ToString())
        varsdic.Add("VDIIND", indexstr)

        Return varsdic
    End Function


    ''' <summary>
    ''' Returns the DID600B index for one record type, or -1. Record types 250 and 260 first call
    ''' this function for type 200 to learn the M/H group, then read fixed positions of the
    ''' Auftragsschl split at "-".
    ''' </summary>
    Private Function VDIINDEX_DID600B(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim VDIINDEX As Integer = -1
        Dim splitOrdercode As String() = ordercode.Part(eOrderCodePart.Auftragsschl).Split("-"c)
        Dim GANNTNO As Boolean 'Loop ja oder nein
        Do
            GANNTNO = True

            Select Case Satzart
                Case "160"
                    '##################################
                    '###Indexnummer Lageranordnung 160 ###
                    '#################################

                Case "200"
                    '####################################
                    '###IndexNummer Wellenabtrieb 200 ###
                    '####################################
                    If ordercode.Query("M", eOrderCodePart.Auftragsschl) Then VDIINDEX = 1
                    ' "H" overrides "M", giving 2. Neither gives -1, which also leaves 250 at -1,
                    ' and 260 too when the code has more than five segments.
                    If ordercode.Query("H", eOrderCodePart.Auftragsschl) Then VDIINDEX = 2

                Case "250"
                    '################################
                    '###IndexNummer Armrichtung 250 ###
                    '################################
                    Dim haupt As Integer = VDIINDEX_DID600B(ordercode, "200")
                    Select Case haupt
                        Case 1
                            ' Requires at least five "-" segments; a shorter Auftragsschl makes
                            ' splitOrdercode(4) throw IndexOutOfRangeException. Group 1 maps R, L
                            ' and M/S to 2, 3 and 4.
                            Select Case splitOrdercode(4)
                                Case "R"
                                    VDIINDEX = 2
                                Case "L"
                                    VDIINDEX = 3
                                Case "M", "S"
                                    VDIINDEX = 4
                            End Select
                        Case 2
                            Dim viertesElement As String = splitOrdercode(4)
                            ' Group 2 combines side with V or H into 5 to 10, e.g. "LH" gives 8.
                            ' An unknown fifth segment leaves -1.
                            Select Case viertesElement
                                Case "RV"
                                    VDIINDEX = 5
                                Case "RH"
                                    VDIINDEX = 6
                                Case "LV"
                                    VDIINDEX = 7
                                Case "LH"
                                    VDIINDEX = 8
                                Case "MV", "SV"
                                    VDIINDEX = 9
                                Case "MH", "SH"
                                    VDIINDEX = 10
                            End Select
                    End Select

                Case "260"
                    '################################
                    'IndexNummer Spulrichtung 260 ###
                    '################################
                    If splitOrdercode.Length > 5 Then
                        'falls Hartkasten Links
                        Dim haupt260 As Integer = VDIINDEX_DID600B(ordercode, "200")
                        ' With a sixth segment present, that segment is read. Group 1 maps AR/AL
                        ' to 2/3 and group 2 maps ARV, ARH, ALV, ALH to 5 to 8; any other text
                        ' leaves -1.
                        Select Case haupt260
                            Case 1
                                Select Case splitOrdercode(5)
                                    Case "AR"
                                        VDIINDEX = 2
                                    Case "AL"
                                        VDIINDEX = 3
                                End Select
                            Case 2
                                Dim fuenftesElement As String = splitOrdercode(5)
                                Select Case fuenftesElement
                                    Case "ARV"
                                        VDIINDEX = 5
                                    Case "ARH"
                                        VDIINDEX = 6
                                    Case "ALV"
                                        VDIINDEX = 7
                                    Case "ALH"
                                        VDIINDEX = 8
                                End Select
                        End Select
                    Else
                        VDIINDEX = 1 'sonst immer Index1(mittig)
                    End If

                Case "300"
                    '###################################
                    '###IndexNummer Abstreifer 300 ###
                    '###################################
                    'nur die einlaßseitige prüfen
                    If ordercode.Query("2", eOrderCodePart.Auftragsschl) Then VDIINDEX = 1
                    If ordercode.Query("4", eOrderCodePart.Auftragsschl) Then VDIINDEX = 2

                ' These record types set nothing and return -1.
                Case "360", "350"

                Case "400"
                    Select Case ordercode.Part(eOrderCodePart.Variante)
                        Case "0"
                            VDIINDEX = 1
                        Case "P1"
                            VDIINDEX = 2
                    End Select

                Case "450", "460"
                    VDIINDEX = -1

                Case "500", "550", "560"
                    VDIINDEX = -1

                Case "700"
                    '#####################################
                    '###IndexNummer Entlüftung 700 ###
                    '#####################################
                    For Each v As VDI100.VDI700 In V110.V700
                        ' Only an exact match counts. Unlike DID312 there is no fallback on the
                        ' size segments, so an unlisted Nenngroesse returns -1 and Vars_DID600B
                        ' takes its Else branch.
                        If v IsNot Nothing AndAlso v.Nenngroesse = ordercode.Part(eOrderCodePart.Nenngroesse) Then
                            VDIINDEX = v.Index
                            Exit For
                        End If
                    Next
            End Select

            '######################################################################
            '######################################################################
            '######################################################################

            '#############################################
        Loop Until GANNTNO 'ENDE LOOP

        Return VDIINDEX
    End Function
End Class
