' Turns a configured order code into geometry by building a dictionary of named variables, finding
' the matching template files under the startup folder's Data\VDI subfolder, and filling those
' files' lines with the variables. CreateVDIGeometrie drives the flow. GeoMetrie picks a variable
' builder: the series switch in TryGetVariables for new order codes, or a prefix-based fallback
' otherwise. Each builder first resolves one record index per record type (160 to 700) from the
' records reachable through V110, then adds size-dependent values. CheckV720 and Getfiles turn
' those indices back into file names, which are read, extended by referenced files and passed to
' VDI.ReplaceVars. The builders' ToString calls and string-to-Double conversions rely on the en-US
' culture that CreateVDIGeometrie sets for the whole call.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports Tools.Interchange.OrderCode
Public Class VDI_Part16
    Inherits VDI
    ''' <summary>
    ''' Chooses a variable builder by the order code's series, compared upper-cased, so "fk-eu-2014"
    ''' selects the same builder as "FK-EU-2014". Nine series feed five builders. The FK and FKS
    ''' series and their TRANSFER variants all share Vars_FK_EU, and FK2 shares Vars_FKA2_EU. An
    ''' unknown series returns False with variables set to Nothing, which makes GeoMetrie fall back
    ''' to its prefix-based builders.
    ''' </summary>
    Protected Function TryGetVariables(ordercode As IOrderCode, vdi800Key As String, ByRef variables As Dictionary(Of String, String)) As Boolean
        Dim result As Boolean = True

        Select Case ordercode.Serie.ToUpperInvariant()

            Case "FK-EU-2014"
                variables = Vars_FK_EU(ordercode, vdi800Key)
            Case "FK-EU-TRANSFER-2014"
                variables = Vars_FK_EU(ordercode, vdi800Key)
            Case "FKA2-EU-2014"
                variables = Vars_FKA2_EU(ordercode, vdi800Key)
            Case "FKS-EU-2014"
                variables = Vars_FK_EU(ordercode, vdi800Key)
            Case "FKS-EU-TRANSFER-2014"
                variables = Vars_FK_EU(ordercode, vdi800Key)
            Case "FKRS-EU-2014"
                variables = Vars_FKRS_EU(ordercode, vdi800Key)
            Case "FK2-EU-2014"
                variables = Vars_FKA2_EU(ordercode, vdi800Key)
            Case "EK-JZ-2014"
                variables = Vars_EK_JZ(ordercode, vdi800Key)
            Case "EK-EU-2014"
                variables = Vars_EK_EU(ordercode, vdi800Key)
            Case Else
                result = False
                variables = Nothing
        End Select

        Return result
    End Function
#Region " Getvariables for Ordercode object oriented API"
#Region " for vdi classes: derived from basic class VDI_Part16_Base"


    ''' <summary>
    ''' Builds FK-style variables from the index set stored in V110.V800 under vdi800Key rather than
    ''' from the order code's options; ordercode itself is not read. The 470, 480 and 490 slots keep
    ''' Integer's default of 0.
    ''' </summary>
    Private Function Vars_FK_EU(ordercode As IOrderCode, vdi800Key As String) As Dictionary(Of String, String)
        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer


        ' Each record-type slot of the V800 entry gives the index of the chosen record of that
        ' type. The same fourteen values, in the same order, go to both CopyIndexToString and
        ' CopyIndexToDic.
        Dim i160 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA160)
        Dim i200 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA200)
        Dim i250 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA250)
        Dim i260 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA260)
        Dim i300 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA300)
        Dim i350 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA350)
        Dim i360 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA360)
        Dim i400 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA400)
        Dim i450 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA450)
        Dim i460 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA460)
        Dim i470 As Integer
        Dim i480 As Integer
        Dim i490 As Integer
        Dim i700 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA700)

        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        ' Size values come only from a real 700 record. With i700 at 0 or below, the returned
        ' dictionary holds only what CopyIndexToDic produced, with no B, H, L, BD, KD, colour or
        ' VDIIND entries.
        If i700 > 0 Then
            Dim sHe As Double = V110(i700).Nennhoehe
            Dim sBr As Double = V110(i700).Nennbreite
            Dim sLa As Double = V110(i700).Nennlaenge
            ' KD is taken by position from element 6 of the 700 record's sArray, so it depends on
            ' the column layout of the 700 records.
            Dim KeilD As Double = V110(i700).sArray(6)
            Dim WdgZahl As Double

            WdgZahl = 2

            ' Dictionary.Add throws ArgumentException for a key that already exists, so none of
            ' these names may also come from CopyIndexToDic. ToString formats with the thread
            ' culture, which CreateVDIGeometrie fixes to en-US, so a nominal width of 12.5 is
            ' written as "12.5".
            Variables.Add("B", sBr.ToString)
            Variables.Add("H", sHe.ToString)
            Variables.Add("L", sLa.ToString)
            Variables.Add("BD", WdgZahl.ToString)
            Variables.Add("KD", KeilD.ToString)
            ' FARBE1 and FARBE2 are written as "0" here, because both colour codes keep their
            ' Integer default in this builder.
            Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
            Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
            Variables.Add("VDIIND", idxVdi)

        End If
        Return Variables
    End Function

    ''' <summary>
    ''' Builds the FKRS variables. Indices come from the V800 entry for vdi800Key, the width is the
    ''' numeric value of part 03 option 01, and two lengths are chosen from a nine-entry table keyed
    ''' by the 300 index. DA, BD, AD, A1, FARBE1, FARBE2 and VDIIND are added whatever the indices
    ''' are.
    ''' </summary>
    Private Function Vars_FKRS_EU(ordercode As IOrderCode, vdi800Key As String) As Dictionary(Of String, String)
        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer


        Dim i160 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA160)
        Dim i200 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA200)
        Dim i250 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA250)
        Dim i260 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA260)
        Dim i300 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA300)
        Dim i350 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA350)
        Dim i360 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA360)
        Dim i400 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA400)
        Dim i450 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA450)
        Dim i460 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA460)
        Dim i470 As Integer
        Dim i480 As Integer
        Dim i490 As Integer
        Dim i700 As Integer = V110.V800(vdi800Key)(VDI100.eSatzart.SA700)

        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        Dim sDa As Double
        Dim sBd As Double
        Dim sAd1, sA1 As Double
        Dim WdgZahl As Double
        ' GetValue(Of Double) reads the current signature of part 03 option 01 as a number. DA
        ' below is derived from it: a width of 400 gives DA = 399.
        Dim Weite As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' AD and A1 hold entries 0 to 10, but only 1 to 9 are filled below, which matches the i300
        ' range checked before they are read.
        Dim AD(10) As Double
        Dim A1(10) As Double

        'Sägeabmaß für Zugstange ; Differenz zu Rahmenlänge = 1mm , da Hutmuttern Mitscheibenreibung negieren
        sDa = (Weite - 1)

        'Breite Wellmatte 
        sBd = 1

        'Länge Zuganker
        sAd1 = 0
        sA1 = 0

        ' für FKRS
        'A(Breite) x
        AD(1) = 200
        A1(1) = 250
        AD(2) = 250
        A1(2) = 300
        AD(3) = 250
        A1(3) = 300
        AD(4) = 250
        A1(4) = 300
        AD(5) = 300
        A1(5) = 350
        AD(6) = 350
        A1(6) = 400
        AD(7) = 350
        A1(7) = 400
        AD(8) = 400
        A1(8) = 450
        AD(9) = 400
        A1(9) = 450

        ' AD and A1 are set only when the 400 index is above 1; otherwise both stay 0. Inside that
        ' branch, an i300 outside 1 to 9 falls back to the first pair (200, 250) instead of
        ' indexing the table, so a failed lookup of -1 never reaches the arrays. Example: i400 = 2
        ' and i300 = 6 give AD = 350 and A1 = 400.
        If i400 > 1 Then
            If i300 < 1 Or i300 > 9 Then
                sAd1 = 200
                sA1 = 250
            Else
                sAd1 = AD(i300)
                sA1 = A1(i300)
            End If

        End If


        Variables.Add("DA", sDa.ToString)
        Variables.Add("BD", sBd.ToString)
        Variables.Add("AD", sAd1.ToString)
        Variables.Add("A1", sA1.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
        Variables.Add("VDIIND", idxVdi)
        Return Variables
    End Function

    ''' <summary>
    ''' Builds the FKA2 and FK2 variables from the order code's options instead of a V800 entry.
    ''' INDEX_FKA2_EU finds each record index. The size, a pair of strip flags, the colour, a size
    ''' class and two attachment offsets are then derived. Record types that INDEX_FKA2_EU does not
    ''' handle (350, 360, 450, 500, 550 and 560) come back as -1 and are passed on unchanged.
    ''' vdi800Key is not read.
    ''' </summary>
    Private Function Vars_FKA2_EU(ordercode As IOrderCode, vdi800Key As String) As Dictionary(Of String, String)
        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer
        ' INDEX_FKA2_EU uses Single without a Try. An option with no matching record, or with more
        ' than one, throws here, aborts the whole builder, and the exception reaches
        ' CreateVDIGeometrie, which rethrows it.
        Dim i160 As Integer = INDEX_FKA2_EU(ordercode, "160")
        Dim i200 As Integer = INDEX_FKA2_EU(ordercode, "200")
        Dim i250 As Integer = INDEX_FKA2_EU(ordercode, "250")
        Dim i260 As Integer = INDEX_FKA2_EU(ordercode, "260")
        Dim i300 As Integer = INDEX_FKA2_EU(ordercode, "300")
        Dim i350 As Integer = INDEX_FKA2_EU(ordercode, "350")
        Dim i360 As Integer = INDEX_FKA2_EU(ordercode, "360")
        Dim i400 As Integer = INDEX_FKA2_EU(ordercode, "400")
        Dim i450 As Integer = INDEX_FKA2_EU(ordercode, "450")
        Dim i460 As Integer = INDEX_FKA2_EU(ordercode, "460")
        Dim i500 As Integer = INDEX_FKA2_EU(ordercode, "500")
        Dim i550 As Integer = INDEX_FKA2_EU(ordercode, "550")
        Dim i560 As Integer = INDEX_FKA2_EU(ordercode, "560")
        Dim i700 As Integer = INDEX_FKA2_EU(ordercode, "700")
        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700)

        ' The width comes from field 4 of the 700 record through VdiIWert and the height from
        ' field 3 through VdiRWert, both looked up by i700.
        Dim sBr As Double = VdiIWert("700", i700, 4)
        Dim sHe As Double = VdiRWert("700", i700, 3)

        Dim wDek, KW, BBer, KD, V1, V2, S, SiHo, SiBr, SiMu, SiTi, SiLeVt, SiLeHt As Double

        KD = VdiRWert("700", i700, 7)
        ' L (BBer) defaults to 1 and is 0 only for 300 index 1. KB (V1) is 1 for index 1 and 0
        ' otherwise. So i300 = 1 gives L = 0, KB = 1, and i300 = 2 gives L = 1, KB = 0.
        BBer = 1
        If i300 = 1 Then BBer = 0
        If i300 = 2 Then BBer = 1

        If i300 = 1 Then V1 = 1 Else If i300 = 2 Then V1 = 0

        Dim FKA2LeistenBreite As Double = 0
        Dim FKA2LeistenTiefe As Double = 0
        ' Weite here is option 03 of part 03, not option 01 as in Vars_FKRS_EU. It is used only
        ' for the 305 threshold in the strip test below.
        Dim Weite As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()

        Dim Oberflaeche As String = ordercode.GetPart("05").GetOption("01").CurrentPresentation

        ' The strip flags depend on the surface presentation of part 05 option 01. A value
        ' starting with "0" can set only VES, a value ending with "0" only VBS, and anything else
        ' both. Both flags need a height above 400, and VES also needs a Weite above 305. Example:
        ' "11", height 450 and Weite 300 give VBS = 1 and VES = 0. "00" takes the first branch
        ' because StartsWith is tested first. An empty presentation leaves both flags at 0.
        If (ordercode.GetPart("05").GetOption("01").CurrentPresentation <> "") Then
            If (Oberflaeche.StartsWith("0")) Then 'oberfläche nur Deckseite
                If (sHe > 400 And Weite > 305) Then
                    FKA2LeistenTiefe = 1
                End If
            ElseIf (Oberflaeche.EndsWith("0")) Then 'oberfläche nur Falzseite
                If (sHe > 400) Then
                    FKA2LeistenBreite = 1
                End If
            Else 'oberfläche alles
                If sHe > 400 And Weite > 305 Then
                    FKA2LeistenTiefe = 1
                    FKA2LeistenBreite = 1
                ElseIf (sHe > 400 And Weite <= 305) Then
                    FKA2LeistenBreite = 1
                End If
            End If
        End If


        ' The housing colour code is 152 for a 200 index of 0 or 1 and stays 0 for any other
        ' index. This builder does not emit FARBE2.
        If i200 = 0 Then
            FarbcodeGehaeuse1 = 152
        ElseIf i200 = 1 Then
            FarbcodeGehaeuse1 = 152
        End If

        Dim iSiT As Integer 'siebtitel
        Dim iMat As Integer 'matte einfach
        Dim iSieBox As Integer
        Dim iSieMat As Integer
        Dim iSie2SieBox As Integer
        Dim iSiemens1 As Integer
        Dim iSiemens2 As Integer

        ' Size classes are tested in order and the first matching branch wins, so where height
        ' bands overlap, for example around 195 to 205, the branch order decides. Heights below
        ' 205 with widths below 805 get the first set, and the two middle branches give identical
        ' flags. A size that fits no branch, such as height 150 and width 1200, leaves all seven
        ' flags at 0.
        If sHe < 205 AndAlso sBr < 805 Then
            iSiT = 1
            iMat = 0
            iSieBox = 1
            iSieMat = 0
            iSie2SieBox = 0
            iSiemens1 = 1
            iSiemens2 = 0

        ElseIf (sHe > 200 AndAlso sHe < 305 AndAlso sBr < 8005) OrElse
           (sHe > 195 AndAlso sHe < 305 AndAlso sBr > 800 AndAlso sBr < 1005) OrElse
           (sHe > 300 AndAlso sHe < 405 AndAlso sBr < 805) OrElse
           (sHe > 400 AndAlso sHe < 505 AndAlso sBr < 605) Then
            iSiT = 0
            iMat = 1
            iSieBox = 0
            iSieMat = 1
            iSie2SieBox = 0
            iSiemens1 = 0
            iSiemens2 = 1
        ElseIf (sHe > 200 AndAlso sHe < 305 AndAlso sBr > 1000) OrElse
   (sHe > 300 AndAlso sHe < 405 AndAlso sBr > 800) OrElse
   (sHe > 400 AndAlso sHe < 505 AndAlso sBr > 600) OrElse
   (sHe > 500 AndAlso sHe < 605 AndAlso sBr > 195) OrElse
   (sHe > 600 AndAlso sBr > 300 AndAlso sBr < 805) Then
            iSiT = 0
            iMat = 1
            iSieBox = 0
            iSieMat = 1
            iSie2SieBox = 0
            iSiemens1 = 0
            iSiemens2 = 1

        ElseIf sHe > 600 AndAlso sBr > 800 Then

            iSiT = 0
            iMat = 1
            iSieBox = 0
            iSieMat = 0
            iSie2SieBox = 1
            iSiemens1 = 0
            iSiemens2 = 1

        End If



        ' Indices 1 to 25 each appear once among the SiHo rules and once among the SiBr rules,
        ' giving values of 0, 2, 35, 50 or 145, emitted as A1 and A2. Example: i460 = 14 gives
        ' SiHo = 2 and SiBr = 145; i460 = 7 gives 50 and 50. Any other index leaves both at 0.
        If i460 = 1 OrElse i460 = 2 OrElse i460 = 5 OrElse i460 = 8 OrElse i460 = 11 Then SiHo = 0
        If i460 = 1 OrElse i460 = 3 OrElse i460 = 6 OrElse i460 = 9 OrElse i460 = 12 Then SiBr = 0
        If i460 = 3 OrElse i460 = 4 OrElse i460 = 14 OrElse i460 = 16 OrElse i460 = 20 Then SiHo = 2
        If i460 = 2 OrElse i460 = 4 OrElse i460 = 15 OrElse i460 = 17 OrElse i460 = 23 Then SiBr = 2
        If i460 = 9 OrElse i460 = 10 OrElse i460 = 15 OrElse i460 = 18 OrElse i460 = 21 Then SiHo = 145
        If i460 = 8 OrElse i460 = 10 OrElse i460 = 14 OrElse i460 = 19 OrElse i460 = 24 Then SiBr = 145
        If i460 = 6 OrElse i460 = 7 OrElse i460 = 17 OrElse i460 = 19 OrElse i460 = 22 Then SiHo = 50
        If i460 = 5 OrElse i460 = 7 OrElse i460 = 16 OrElse i460 = 18 OrElse i460 = 25 Then SiBr = 50
        If i460 = 12 OrElse i460 = 13 OrElse i460 = 23 OrElse i460 = 24 OrElse i460 = 25 Then SiHo = 35
        If i460 = 11 OrElse i460 = 13 OrElse i460 = 20 OrElse i460 = 21 OrElse i460 = 22 Then SiBr = 35

        ' A1 and A2 carry the 460 offsets, L and KB the pair that depends on the 300 index, and GK
        ' the value VdiRWert returned for field 7 of the 700 record.
        Variables.Add("A1", SiHo.ToString)
        Variables.Add("A2", SiBr.ToString)
        Variables.Add("B", sBr.ToString)
        Variables.Add("H", sHe.ToString)
        Variables.Add("L", BBer.ToString)
        Variables.Add("KB", V1.ToString)
        Variables.Add("GK", KD.ToString)
        Variables.Add("VBS", FKA2LeistenBreite.ToString)
        Variables.Add("VES", FKA2LeistenTiefe.ToString)
        Variables.Add("GF1", iSiT.ToString)
        Variables.Add("GF2", iMat.ToString)
        Variables.Add("MB1", iSieBox.ToString)
        Variables.Add("MB2", iSieMat.ToString)
        Variables.Add("MB3", iSie2SieBox.ToString)
        Variables.Add("MSIEMENS1", iSiemens1.ToString)
        Variables.Add("MSIEMENS2", iSiemens2.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("VDIIND", idxVdi)
        Return Variables
    End Function
    ''' <summary>
    ''' Resolves the record index of one record type by formatting an option's presentation as a
    ''' search key and looking it up with Single. Single throws when no record or more than one
    ''' record matches, and nothing here catches that. Most keys are bracketed as "[x]" and matched
    ''' as a prefix of the record's variant or first field. Types 250 and 260 are searched inside
    ''' the chosen 200 record, and 460 inside the chosen 400 record, each found by a recursive call.
    ''' Unhandled types return -1.
    ''' </summary>
    Private Function INDEX_FKA2_EU(ByVal orderCode As IOrderCode, ByVal recordType As String) As Integer
        Dim FKA2Idx As Integer = -1
        Select Case recordType
            Case "160"
                ' The 160 key uses the option's own CurrentPresentation rather than its
                ' signature's presentation, and gets no "[ ]" substitution.
                Dim vdi160 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("06", "01").CurrentPresentation)}
                FKA2Idx = V110.V160.Single(Function(p)
                                               Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi160.Value)
                                           End Function).Index
            Case "200"
                Dim vdi200 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("01", "01").CurrentSignature.Presentation)}
                ' An empty signature presentation is searched as "[ ]" instead of "[]".
                ' Anonymous-type properties declared without Key are writable in Visual Basic,
                ' which lets the key be replaced before the lambda reads it.
                If (vdi200.Value = "[]") Then
                    vdi200.Value = "[ ]"
                End If
                FKA2Idx = V110.V200.Single(Function(p)
                                               Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi200.Value)
                                           End Function).Index
            Case "250"
                Dim vdi250 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("01", "04").CurrentSignature.Presentation)}
                If (vdi250.Value = "[]") Then
                    vdi250.Value = "[ ]"
                End If
                ' The 250 records sit under a 200 record, so the 200 index is resolved again. If
                ' that lookup throws, the 250 lookup fails with it.
                Dim i200 = INDEX_FKA2_EU(orderCode, "200")
                Dim recordIndexVariant = V110.V200(i200).V250.Single(Function(p)
                                                                         Return p IsNot Nothing AndAlso p.Felder(0).StartsWith(vdi250.Value)
                                                                     End Function)
                FKA2Idx = recordIndexVariant.Index
            Case "260"
                Dim vdi260 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("01", "02").CurrentSignature.Presentation)}
                If (vdi260.Value = "[]") Then
                    vdi260.Value = "[ ]"
                End If
                Dim i200 = INDEX_FKA2_EU(orderCode, "200")
                Dim recordIndexVariant = V110.V200(i200).V260.Single(Function(p) p IsNot Nothing AndAlso p.Felder(0).StartsWith(vdi260.Value))
                FKA2Idx = recordIndexVariant.Index
            Case "300"
                ' The 300 key is "L=" followed by the signature presentation of part 03 option 03,
                ' matched against the end of the record's first field. For example, a presentation
                ' of 400 gives the key "L=400".
                Dim vdi300 = New With {.Value = String.Format("L={0}", orderCode.GetOptionByReference("03", "03").CurrentSignature.Presentation)}
                Dim recordIndexVariant = V110.V300.Single(Function(p) p IsNot Nothing AndAlso p.Felder(0).EndsWith(vdi300.Value))
                FKA2Idx = recordIndexVariant.Index
            Case "350"
                FKA2Idx = -1
            Case "360"
                FKA2Idx = -1
            Case "400"
                Dim vdi400 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("04", "01").CurrentSignature.Presentation)}
                If (vdi400.Value = "[]") Then
                    vdi400.Value = "[ ]"
                End If
                Dim recordIndexVariant = V110.V400.Single(Function(p) p IsNot Nothing AndAlso p.Variante.StartsWith(vdi400.Value))
                FKA2Idx = recordIndexVariant.Index
            Case "450"
                FKA2Idx = -1
            Case "460"
                Dim vdi460 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("05", "01").CurrentSignature.Presentation)}
                If (vdi460.Value = "[]") Then
                    vdi460.Value = "[ ]"
                End If
                Dim i400 = INDEX_FKA2_EU(orderCode, "400")
                Dim recordIndexVariant = V110.V400(i400).V460.Single(Function(p)
                                                                         Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi460.Value)
                                                                     End Function)
                FKA2Idx = recordIndexVariant.Index
            Case "700"
                Dim vdi700 = New With {
                        .width = String.Format("{0}", orderCode.GetPart("03").GetOption("01").CurrentPresentation),
                        .height = String.Format("{0}", orderCode.GetPart("03").GetOption("02").CurrentPresentation)}

                ' Width and height are the presentations of part 03 options 01 and 02, compared
                ' with the record's nominal width and height. Length is not part of the match, so
                ' the width-height pair must identify exactly one 700 record.
                Dim recordIndex = V110.V700.Single(Function(p) p IsNot Nothing AndAlso p.Nennbreite = vdi700.width AndAlso p.Nennhoehe = vdi700.height)
                FKA2Idx = recordIndex.Index
        End Select
        Return FKA2Idx
    End Function

    ''' <summary>
    ''' Performs the same lookups as INDEX_FKA2_EU, with the same key formats, the same Single
    ''' behaviour and -1 for unhandled types. Its recursive calls for 250, 260 and 460 stay within
    ''' this method.
    ''' </summary>
    Private Function INDEX_FK2_EU(ByVal orderCode As IOrderCode, ByVal recordType As String) As Integer
        Dim FK2Idx As Integer = -1
        Select Case recordType
            Case "160"
                Dim vdi160 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("06", "01").CurrentPresentation)}
                FK2Idx = V110.V160.Single(Function(p)
                                              Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi160.Value)
                                          End Function).Index
            Case "200"
                Dim vdi200 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("01", "01").CurrentSignature.Presentation)}
                If (vdi200.Value = "[]") Then
                    vdi200.Value = "[ ]"
                End If
                FK2Idx = V110.V200.Single(Function(p)
                                              Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi200.Value)
                                          End Function).Index
            Case "250"
                Dim vdi250 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("01", "04").CurrentSignature.Presentation)}
                If (vdi250.Value = "[]") Then
                    vdi250.Value = "[ ]"
                End If
                Dim i200 = INDEX_FK2_EU(orderCode, "200")
                Dim recordIndexVariant = V110.V200(i200).V250.Single(Function(p)
                                                                         Return p IsNot Nothing AndAlso p.Felder(0).StartsWith(vdi250.Value)
                                                                     End Function)
                FK2Idx = recordIndexVariant.Index
            Case "260"
                Dim vdi260 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("01", "02").CurrentSignature.Presentation)}
                If (vdi260.Value = "[]") Then
                    vdi260.Value = "[ ]"
                End If
                Dim i200 = INDEX_FK2_EU(orderCode, "200")
                Dim recordIndexVariant = V110.V200(i200).V260.Single(Function(p)
                                                                         Return p IsNot Nothing AndAlso p.Felder(0).StartsWith(vdi260.Value)
                                                                     End Function)
                FK2Idx = recordIndexVariant.Index
            Case "300"
                Dim vdi300 = New With {.Value = String.Format("L={0}", orderCode.GetOptionByReference("03", "03").CurrentSignature.Presentation)}
                Dim recordIndexVariant = V110.V300.Single(Function(p)
                                                              Return p IsNot Nothing AndAlso p.Felder(0).EndsWith(vdi300.Value)
                                                          End Function)
                FK2Idx = recordIndexVariant.Index
            Case "350"
                FK2Idx = -1
            Case "360"
                FK2Idx = -1
            Case "400"
                Dim vdi400 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("04", "01").CurrentSignature.Presentation)}
                If (vdi400.Value = "[]") Then
                    vdi400.Value = "[ ]"
                End If
                Dim recordIndexVariant = V110.V400.Single(Function(p)
                                                              Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi400.Value)
                                                          End Function)
                FK2Idx = recordIndexVariant.Index
            Case "450"
                FK2Idx = -1
            Case "460"
                Dim vdi460 = New With {.Value = String.Format("[{0}]", orderCode.GetOptionByReference("05", "01").CurrentSignature.Presentation)}
                If (vdi460.Value = "[]") Then
                    vdi460.Value = "[ ]"
                End If
                Dim i400 = INDEX_FK2_EU(orderCode, "400")
                Dim recordIndexVariant = V110.V400(i400).V460.Single(Function(p)
                                                                         Return p IsNot Nothing AndAlso p.Variante.StartsWith(vdi460.Value)
                                                                     End Function)
                FK2Idx = recordIndexVariant.Index
            Case "700"
                Dim vdi700 = New With {
                        .width = String.Format("{0}", orderCode.GetPart("03").GetOption("01").CurrentPresentation),
                        .height = String.Format("{0}", orderCode.GetPart("03").GetOption("02").CurrentPresentation)}

                Dim recordIndex = V110.V700.Single(Function(p) p IsNot Nothing AndAlso p.Nennbreite = vdi700.width AndAlso p.Nennhoehe = vdi700.height)
                FK2Idx = recordIndex.Index
        End Select
        Return FK2Idx
    End Function
    ''' <summary>
    ''' Builds the EK-JZ variables from the order code's size options and from the indices
    ''' VDIINDEX_EK_JZ finds for 160, 300, 400, 460 and 700. The other record types come back as -1
    ''' from empty cases. Width, height and depth are read as numbers from part 03 options 01 to 03,
    ''' and the depth is then banded on the height.
    ''' </summary>
    Private Function Vars_EK_JZ(ordercode As IOrderCode, vdi800Key As String) As Dictionary(Of String, String)
        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer

        Dim i160 As Integer = VDIINDEX_EK_JZ(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_EK_JZ(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_EK_JZ(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_EK_JZ(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_EK_JZ(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_EK_JZ(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_EK_JZ(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_EK_JZ(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_EK_JZ(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_EK_JZ(ordercode, "460")
        Dim i470 As Integer
        Dim i480 As Integer
        Dim i490 As Integer
        Dim i700 As Integer = VDIINDEX_EK_JZ(ordercode, "700")

        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        Dim sBr As Double = VdiIWert("700", i700, 4)
        sBr = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()

        Dim sHe As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim ir As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim Links As Double = 0
        Dim Rechts As Double = 0

        ' Depth band: a height below 1430 gives C = 0, exactly 1430 gives 550, exactly 1630 gives
        ' 700, and above 1630 gives 800. A height strictly between 1430 and 1630, such as 1500,
        ' keeps the depth read from option 03.
        If (sHe < 1430) Then ir = 0
        If (sHe = 1430) Then ir = 550
        If (sHe = 1630) Then ir = 700
        If (sHe > 1630) Then ir = 800

        ' Index 1 sets RECHTS = 1 and index 2 sets LINKS = 1. Any other index, including -1 from a
        ' failed lookup, leaves both at 0.
        If (i300 = 1) Then
            Rechts = 1
        ElseIf i300 = 2 Then
            Links = 1
        End If

        ' The offset tables are indexed directly by the 400 and 460 indices, so each must lie in 0
        ' to 8; a -1 from a failed lookup throws IndexOutOfRangeException. Example: i400 = 3 and
        ' i460 = 2 give A1 = 35 and A2 = 255.5, written as "255.5" under the en-US culture.
        Dim sA1() As Double = New Double() {0, 5, 5.5, 35, 35, 35, 40, 21, 21}
        Dim sA2() As Double = New Double() {250, 255, 255.5, 285, 285, 285, 290, 271, 271}

        Dim sP1 As Double = sA1(i400)
        Dim sP2 As Double = sA2(i460)

        Variables.Add("B", sBr.ToString)
        Variables.Add("H", sHe.ToString)
        Variables.Add("C", ir.ToString)
        Variables.Add("A1", sP1.ToString)
        Variables.Add("A2", sP2.ToString)
        Variables.Add("LINKS", Links.ToString)
        Variables.Add("RECHTS", Rechts.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
        Variables.Add("VDIIND", idxVdi)

        Return Variables

    End Function
    ''' <summary>
    ''' Finds one record index for the EK-JZ sheet by wrapping an option presentation in parentheses
    ''' and taking the first record whose variant contains it. A missing match raises
    ''' NotSupportedException, but the Catch discards every exception. The caller therefore sees -1
    ''' for any failed lookup or unhandled record type.
    ''' </summary>
    Private Function VDIINDEX_EK_JZ(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer
        Dim vdiIdx As Integer = -1
        Try
            Select Case recordType
                Case "160"
                    Dim compVariable = New With {
                            .Value = String.Format("({0})", ordercode.GetPart("05").GetOption("01").CurrentPresentation)
                        }
                    Dim rec160 = V110.V160.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec160 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Component '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec160.Index
                    End If
                Case "200"

                Case "250"

                Case "260"

                Case "300"
                    ' The side key is "(R)" when the signature key of part 01 option 01 is exactly
                    ' "R" and "(L)" for any other key.
                    Dim compVariable = New With {
                            .Value = String.Format("({0})", If(ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "R", "R", "L"))
                        }
                    Dim rec300 = V110.V300.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec300 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Encapsulation '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec300.Index
                    End If
                Case "350"

                Case "360"

                Case "400"
                    Dim compVariable = New With {.Value = String.Format("({0})", ordercode.GetPart("04").GetOption("01").CurrentPresentation)}
                    Dim rec400 = V110.V400.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec400 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Operating Side Attachment '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec400.Index
                    End If
                Case "450"

                Case "460"
                    Dim compVariable = New With {.Value = String.Format("({0})", ordercode.GetPart("04").GetOption("02").CurrentPresentation)}
                    ' The 460 records are nested under a 400 record, so the 400 index is first
                    ' resolved by recursion. Any exception from selecting the parent record or
                    ' searching it is caught here as well and yields -1.
                    Dim rec460 = V110.V400(VDIINDEX_EK_JZ(ordercode, "400")).V460.FirstOrDefault(Function(p) (p IsNot Nothing) AndAlso p.Variante.Contains(compVariable.Value))

                    If (rec460 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Installation Side Attachment '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec460.Index
                    End If
                Case "700"
                    Dim sizePart = ordercode.GetPart("03")
                    Dim compVariable = New With {.Width = sizePart.GetOption("01").CurrentPresentation, .Height = sizePart.GetOption("02").CurrentPresentation, .Depth = sizePart.GetOption("03").CurrentPresentation}
                    ' SingleOrDefault returns Nothing when nothing matches but throws when two or
                    ' more records match. The width, height and depth presentations must therefore
                    ' identify at most one 700 record; both failure outcomes end in -1.
                    Dim rec700 = V110.V700.SingleOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Nennbreite = compVariable.Width AndAlso v.Nennhoehe = compVariable.Height AndAlso v.Nennlaenge = compVariable.Depth)
                    If (rec700 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Size '{0}x{1}x{2}' is not supported!", compVariable.Width, compVariable.Height, compVariable.Depth))
                    Else
                        vdiIdx = rec700.Index
                    End If
            End Select
        Catch ex As Exception

        End Try
        Return vdiIdx
    End Function
    ''' <summary>
    ''' Builds the EK-EU variables. Width, height and depth come straight from part 03 options 01 to
    ''' 03, Y is chosen by the depth, and BED and EIN are 40 or 0 depending on the 400 index. This
    ''' builder adds no colour keys.
    ''' </summary>
    Private Function Vars_EK_EU(ordercode As IOrderCode, vdi800Key As String) As Dictionary(Of String, String)
        Dim i160 As Integer = VDIINDEX_EK_EU(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_EK_EU(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_EK_EU(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_EK_EU(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_EK_EU(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_EK_EU(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_EK_EU(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_EK_EU(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_EK_EU(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_EK_EU(ordercode, "460")
        Dim i470 As Integer
        Dim i480 As Integer
        Dim i490 As Integer
        Dim i700 As Integer = VDIINDEX_EK_EU(ordercode, "700")

        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        Dim sBr As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim sHe As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim Ir As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim sY As Double

        ' Y is 160 for a depth of 600, 285 for a depth of 800, and 0 for any other depth. The
        ' comparison is exact on the Double value.
        If (Ir = 600) Then sY = 160
        If (Ir = 800) Then sY = 285
        Dim sBed As Double
        ' BED is 40 for 400 indices 2, 4 and 8, and EIN is 40 for 3, 4 and 9. Index 4 sets both,
        ' and -1 sets neither.
        If i400 = 2 Or i400 = 4 Or i400 = 8 Then sBed = 40
        Dim sEin As Double
        If i400 = 4 Or i400 = 3 Or i400 = 9 Then sEin = 40

        Variables.Add("B", sBr.ToString)
        Variables.Add("H", sHe.ToString)
        Variables.Add("L", Ir.ToString)
        Variables.Add("Y", sY.ToString)
        Variables.Add("BED", sBed.ToString)
        Variables.Add("EIN", sEin.ToString)
        Variables.Add("VDIIND", idxVdi)

        Return Variables
    End Function

    ''' <summary>
    ''' Resolves the 160, 400 and 700 indices for the EK-EU sheet the same way VDIINDEX_EK_JZ does,
    ''' but with square brackets instead of parentheses. Every other type, and any failed lookup,
    ''' returns -1 because the Catch discards the exception.
    ''' </summary>
    Private Function VDIINDEX_EK_EU(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer
        Dim vdiIdx As Integer = -1
        Try
            Select Case recordType
                Case "160"
                    Dim compVariable = New With {
                        .Value = String.Format("[{0}]", ordercode.GetPart("05").GetOption("01").CurrentPresentation)
                    }
                    Dim rec160 = V110.V160.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec160 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Component '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec160.Index
                    End If
                Case "200"

                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                Case "400"
                    ' The 400 key joins options 01 and 02 of part 04 inside one pair of brackets,
                    ' so presentations "1" and "0" give the search text "[10]".
                    Dim compVariable = New With {.Value = String.Format("[{0}{1}]", ordercode.GetPart("04").GetOption("01").CurrentPresentation, ordercode.GetPart("04").GetOption("02").CurrentPresentation)}
                    Dim rec400 = V110.V400.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec400 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Operating Side Attachment '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec400.Index
                    End If
                Case "450"

                Case "460"

                Case "700"
                    Dim sizePart = ordercode.GetPart("03")
                    Dim compVariable = New With {.Width = sizePart.GetOption("01").CurrentPresentation, .Height = sizePart.GetOption("02").CurrentPresentation, .Depth = sizePart.GetOption("03").CurrentPresentation}
                    Dim rec700 = V110.V700.SingleOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Nennbreite = compVariable.Width AndAlso v.Nennhoehe = compVariable.Height AndAlso v.Nennlaenge = compVariable.Depth)
                    If (rec700 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Size '{0}x{1}x{2}' is not supported!", compVariable.Width, compVariable.Height, compVariable.Depth))
                    Else
                        vdiIdx = rec700.Index
                    End If
            End Select
        Catch ex As Exception

        End Try
        Return vdiIdx
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Stores the given VDI110 value in V110, which every lookup and file-name step in this class
    ''' reads.
    ''' </summary>
    Public Sub New(Value As VDI100.VDI110)
        V110 = Value
    End Sub

    ''' <summary>
    ''' Produces the geometry for an order code. Variables are built under the en-US culture and
    ''' converted back to an index map. That map is turned into file names, and the named files are
    ''' read, extended and filled with the variables. The result is assigned to Geo and returned.
    ''' When no variables are built, Geo is returned unchanged.
    ''' </summary>
    Public Overrides Function CreateVDIGeometrie(ByVal _Ordercode As IOrdercodeBase) As VDI_Geometrie

        Dim Lines As New List(Of String)
        Dim VDI_Vars As Dictionary(Of String, String) = Nothing
        ' The product type selects a subfolder under the startup path's Data\VDI folder, and every
        ' file name below is resolved against it.
        Dim sVerzeichnis As String = VDI_GetProductType(_Ordercode)
        Dim sVDIPath As String = IO.Path.Combine(IO.Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IEnvironmentService).ApplicationStartupPath.FullName, "Data", "VDI"), sVerzeichnis)
        Dim DicIndex As New Dictionary(Of eVDIIndex, Integer)
        If _Ordercode.VDI800.Length > 0 Then
            Dim Vdi800Index As VDI100.VDI800 = V110.V800(_Ordercode.VDI800)
        End If
        ' The culture is switched so that Double.ToString in the builders writes a point as the
        ' decimal separator and string-to-Double conversions read one. The Finally block restores
        ' the caller's culture even when an exception is rethrown.
        Dim OldCult As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            VDI_Vars = GeoMetrie(_Ordercode, _Ordercode.VDI800)

            If Not VDI_Vars.IsNothing _
                AndAlso VDI_Vars.Count > 0 Then

                ' The index map used by CheckV720 and Getfiles is recovered from the variables
                ' through CopyVarsToIndex.
                DicIndex = CopyVarsToIndex(VDI_Vars)
                Lines = New List(Of String)

                ' A missing I700 key makes Dictionary's indexer throw KeyNotFoundException, which
                ' the Catch below rethrows.
                Dim VDI710Index As Integer = DicIndex(eVDIIndex.I700)

                ' A 720 record is looked up only when a 700 record was chosen. Its first reference
                ' value names the 970 file, which goes first in Lines so the loop reads it before
                ' any 900 file.
                If VDI710Index > 0 Then

                    Dim v720Index As Integer = CheckV720(DicIndex)
                    If v720Index > 0 Then
                        Lines.Add(String.Format("{0}-970-{1}", V110.Blatt, V110(VDI710Index).V720(v720Index).Verweis(0).ToString))
                    End If
                End If

                ' Getfiles appends one 900 file name for each selected record that carries a
                ' variant, after the 970 name.
                Lines.AddRange(Getfiles(DicIndex))


                Dim sDatei As String = String.Empty
                Dim sBladFilePath As String = String.Empty
                Dim disMontageMethode As String = String.Empty
                Dim FileLines = New List(Of String)
                Dim PartFilesLines = New List(Of String)
                If Lines.Count > 0 Then
                    For Each sLine As String In Lines
                        sDatei = IO.Path.Combine(sVDIPath, sLine)
                        ' When a listed file is missing and a debugger is attached, execution
                        ' stops here so the missing name can be inspected. Without a debugger, the
                        ' name is skipped.
                        If Not IO.File.Exists(sDatei) AndAlso System.Diagnostics.Debugger.IsAttached Then
                            System.Diagnostics.Debugger.Break()
                        End If

                        If IO.File.Exists(sDatei) Then

                            ' Select Case True runs the first branch whose condition is true. A
                            ' name that matches neither branch is ignored.
                            Select Case True
                                Case sLine.StartsWith(String.Concat(V110.Blatt, "-970")) 'fileSatzart name starts 110
                                    sBladFilePath = sDatei
                                    ' Template files are decoded as Windows code page 1252, here
                                    ' and for every file appended below.
                                    FileLines.AddRange(IO.File.ReadAllLines(sDatei, System.Text.Encoding.GetEncoding(1252)).ToList())
                                    FileLines = ApplySurfaceAndColour(FileLines, VDI_Vars, _RalFarbe)

                                    Dim z811RecValue As New List(Of String)

                                    ' References are gathered into a separate list first, because
                                    ' appending to FileLines while For Each enumerates it would
                                    ' throw InvalidOperationException. As a result, files pulled
                                    ' in through a reference are not themselves scanned for
                                    ' further references.
                                    For Each line811 In FileLines
                                        If (line811.Contains(";RFER;")) Then
                                            ' Field 16 of a line containing ";RFER;", counted from
                                            ' 0 after splitting on ";", supplies the suffix of the
                                            ' referenced 970 file name.
                                            z811RecValue.Add(String.Format(IO.Path.Combine(sVDIPath, String.Format("{0}-970-{1}", V110.Blatt, line811.Split(";")(16))))) '915;RFER;FK-EU-2014;110.970;8187-4
                                        End If
                                    Next

                                    For Each recordValue In z811RecValue
                                        If IO.File.Exists(recordValue) Then
                                            ' IO.Path.Combine returns recordValue unchanged here,
                                            ' because it is already a rooted path built from
                                            ' sVDIPath.
                                            Dim partZ811Files As List(Of String) = IO.File.ReadAllLines(IO.Path.Combine(sVDIPath, recordValue), System.Text.Encoding.GetEncoding(1252)).ToList()
                                            partZ811Files = ApplySurfaceAndColour(partZ811Files, VDI_Vars, _RalFarbe)
                                            FileLines.AddRange(partZ811Files)
                                        End If
                                    Next
                                ' Getfiles entries reach this branch only when V110("00") gives
                                ' the same text as V110.Blatt. The 970 file must already have been
                                ' read. With no 970 entry, sBladFilePath stays empty and the file
                                ' is not read.
                                Case sLine.StartsWith(String.Concat(V110.Blatt, "-90")) AndAlso sBladFilePath <> String.Empty 'file Satzart name starts 9


                                    Dim FileSatzart90Lines() As String = {}
                                    FileSatzart90Lines = IO.File.ReadAllLines(sDatei, System.Text.Encoding.GetEncoding(1252))
                                    ' The 970 file's name without extension is split on "-", and
                                    ' its third part is compared with field 3 of each 920 line.
                                    ' For a 970 file named "B-970-K.txt", the value is "K". Only
                                    ' the text up to the next "-" counts.
                                    Dim sblattFileValue As String = IO.Path.GetFileNameWithoutExtension(sBladFilePath).Split("-"c)(2)
                                    For Each sStr As String In FileSatzart90Lines
                                        ' Each matching 920 line is placed in front of all lines
                                        ' gathered so far, so with several matches the last one
                                        ' ends up first. Field 2 of that line names a further 970
                                        ' file, which is appended when it exists.
                                        If (sStr.StartsWith("920")) Then
                                            If sblattFileValue = sStr.Split(";"c)(3) Then

                                                PartFilesLines = New List(Of String)() From {
                                                sStr
                                                }
                                                PartFilesLines.AddRange(FileLines.ToList())
                                                FileLines = PartFilesLines

                                                disMontageMethode = IO.Path.Combine(sVDIPath, String.Concat(V110.Blatt, "-970-{0}".Replace("{0}", sStr.Split(";"c)(2))))

                                                If IO.File.Exists(disMontageMethode) Then
                                                    If IO.File.Exists(disMontageMethode) Then
                                                        Dim partMontageMethodeFiles As List(Of String) = IO.File.ReadAllLines(disMontageMethode, System.Text.Encoding.GetEncoding(1252)).ToList()
                                                        partMontageMethodeFiles = ApplySurfaceAndColour(partMontageMethodeFiles, VDI_Vars, _RalFarbe)
                                                        FileLines.AddRange(partMontageMethodeFiles.ToList())
                                                    End If
                                                End If

                                            End If
                                        End If
                                    Next

                            End Select


                        End If

                    Next
                    ' ReplaceVars fills the collected lines with the variable values, and the
                    ' result becomes the new Geo. This runs whenever Lines is non-empty, even if
                    ' none of the listed files existed; the geometry is then built from an empty
                    ' list.
                    MyClass.Geo = New VDI_Geometrie(VDI.ReplaceVars(FileLines, VDI_Vars))
                End If
            End If

        Catch ex As Exception
            ' Throw without an argument rethrows with the original stack trace, and Finally still
            ' restores the culture.
            Throw
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = OldCult
        End Try
        Return MyClass.Geo
    End Function

    ''' <summary>
    ''' Chooses one 720 record under the selected 700 record by narrowing the candidates level by
    ''' level using the order's indices. A level applies only while more than one candidate remains,
    ''' the order has a positive index for that level, and at least one candidate has a non-zero
    ''' reference in the matching Verweis slot. Only candidates whose slot equals the index survive.
    ''' The method returns the first remaining candidate's Index, or -1 when none remain.
    ''' </summary>
    Protected Overrides Function CheckV720(ByVal Index As Dictionary(Of eVDIIndex, Integer)) As Integer

        ' look for v720 records by levels

        Dim query = From s720 In Me.V110(Index(eVDIIndex.I700)).V720 Where s720 IsNot Nothing

        ' Verweis slots map to levels as 1 = 160, 2 = 200, 3 = 250, 4 = 260, 5 = 300, 6 = 350, 8 =
        ' 400, 9 = 450 and 10 = 460. Example: with slot-1 values of 0, 3 and 5 and I160 = 3, the
        ' single candidate with 3 remains. With I160 = 4 none remain and the result is -1, because
        ' candidates with 0 are dropped too.
        If query.Count > 1 AndAlso Index(eVDIIndex.I160) > 0 Then

            If query.Where(Function(p) p.Verweis(1) > 0).Count >= 1 Then

                query = query.Where(Function(p) p.Verweis(1) = Index(eVDIIndex.I160))

            End If

        End If

        ' The 250 and 260 filters sit inside the 200 block, so they are tried only after the 200
        ' filter has actually been applied.
        If query.Count > 1 AndAlso Index(eVDIIndex.I200) > 0 Then

            If query.Where(Function(p) p.Verweis(2) > 0).Count >= 1 Then

                query = query.Where(Function(p) p.Verweis(2) = Index(eVDIIndex.I200))

                If query.Count > 1 AndAlso Index(eVDIIndex.I250) > 0 Then

                    If query.Where(Function(p) p.Verweis(3) > 0).Count >= 1 Then

                        query = query.Where(Function(p) p.Verweis(3) = Index(eVDIIndex.I250))

                    End If

                End If

                If query.Count > 1 AndAlso Index(eVDIIndex.I260) > 0 Then

                    If query.Where(Function(p) p.Verweis(4) > 0).Count >= 1 Then

                        query = query.Where(Function(p) p.Verweis(4) = Index(eVDIIndex.I260))

                    End If

                End If

            End If

        End If


        ' The 350 filter likewise runs only after the 300 filter has been applied.
        If query.Count > 1 AndAlso Index(eVDIIndex.I300) > 0 Then

            If query.Where(Function(p) p.Verweis(5) > 0).Count >= 1 Then

                query = query.Where(Function(p) p.Verweis(5) = Index(eVDIIndex.I300))

                If query.Count > 1 AndAlso Index(eVDIIndex.I350) > 0 Then

                    If query.Where(Function(p) p.Verweis(6) > 0).Count >= 1 Then

                        query = query.Where(Function(p) p.Verweis(6) = Index(eVDIIndex.I350))

                    End If

                End If

            End If

        End If


        ' The 400 and 450 levels are alternatives. The 450 filter is considered only when the 400
        ' filter did not apply: too few candidates remained, I400 is not positive, or no candidate
        ' references a 400 record.
        If query.Count > 1 AndAlso Index(eVDIIndex.I400) > 0 _
            AndAlso query.Where(Function(p) p.Verweis(8) > 0).Count >= 1 Then

            query = query.Where(Function(p) p.Verweis(8) = Index(eVDIIndex.I400))

        ElseIf query.Count > 1 AndAlso Index(eVDIIndex.I450) > 0 Then

            If query.Where(Function(p) p.Verweis(9) > 0).Count >= 1 Then

                query = query.Where(Function(p) p.Verweis(9) = Index(eVDIIndex.I450))

            End If

        End If

        If query.Count > 1 AndAlso Index(eVDIIndex.I460) > 0 Then

            If query.Where(Function(p) p.Verweis(10) > 0).Count >= 1 Then

                query = query.Where(Function(p) p.Verweis(10) = Index(eVDIIndex.I460))

            End If

        End If

        ' ElementAtOrDefault(0) gives Nothing for an empty sequence, which maps to -1. With
        ' several candidates left, the first in V720 order wins.
        If query.IsNothing OrElse query.ElementAtOrDefault(0) Is Nothing Then
            Return -1
        Else
            Return query.ElementAtOrDefault(0).Index
        End If


    End Function

    ''' <summary>
    ''' Lists the 900 files for the selected records as "&lt;V110("00")&gt;-900-&lt;variant&gt;",
    ''' taking the variant from the entry at position 1 of each record's V16001, V20001 and similar
    ''' list. Records are visited in the order 160, 200, 250, 300, 400, 450, 460, 500, and
    ''' CreateVDIGeometrie reads them in that order. 250 is looked up under the 200 record, and 450
    ''' and 460 under the 400 record.
    ''' </summary>
    Protected Overrides Function Getfiles(ByVal DicIndex As Dictionary(Of eVDIIndex, Integer)) As List(Of String)

        Dim Ret As New List(Of String)

        ' AndAlso short-circuits, so each later test runs only when the earlier ones passed. A
        ' non-positive index or a Nothing record is therefore never dereferenced further.
        If DicIndex(eVDIIndex.I160) > 0 _
            AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)).IsNothing _
            AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)).V16001.IsNothing _
            AndAlso V110.V160(DicIndex(eVDIIndex.I160)).V16001.Length > 0 _
            AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)).V16001(1).IsNothing Then

            Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V160(DicIndex(eVDIIndex.I160)).V16001(1).GetVariante))

        End If

        If DicIndex(eVDIIndex.I200) > 0 Then

            If Not V110.V200(DicIndex(eVDIIndex.I200)).IsNothing _
                AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V20001.IsNothing _
                AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V20001.Length > 0 _
                AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).IsNothing Then

                Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).GetVariante))

            End If

            ' einstellter ordercode darf nur eine 250 haben
            If DicIndex(eVDIIndex.I250) > 0 Then

                ' The 250 lookup reuses the 200 index, so it is reached only inside the block for
                ' a positive 200 index.
                If Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).IsNothing _
                    AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001.IsNothing _
                    AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001.Length > 0 _
                    AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1).IsNothing Then

                    Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1).GetVariante))

                End If

            End If

        End If


        If DicIndex(eVDIIndex.I300) > 0 _
            AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).IsNothing _
            AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).V30001.IsNothing _
            AndAlso V110.V300(DicIndex(eVDIIndex.I300)).V30001.Length > 0 _
            AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).IsNothing Then

            Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).GetVariante))

        End If

        If DicIndex(eVDIIndex.I400) > 0 Then

            If Not V110.V400(DicIndex(eVDIIndex.I400)).IsNothing _
                AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V40001.IsNothing _
                AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V40001.Length > 0 _
                AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V40001(1).IsNothing Then

                Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V400(DicIndex(eVDIIndex.I400)).V40001(1).GetVariante))

            End If

            If DicIndex(eVDIIndex.I450) > 0 Then

                ' The 450 and 460 records are nested in the 400 record. They are listed whenever
                ' the 400 index is positive, even if the 400 record itself contributes no file
                ' name.
                If Not V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).IsNothing _
                    AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001.IsNothing _
                    AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001.Length > 0 _
                    AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001(1).IsNothing Then

                    Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V400(DicIndex(eVDIIndex.I400)).V450(DicIndex(eVDIIndex.I450)).V45001(1).GetVariante))

                End If

            End If

            If DicIndex(eVDIIndex.I460) > 0 Then

                If Not V110.V400(DicIndex(eVDIIndex.I400)).V460(DicIndex(eVDIIndex.I460)).IsNothing _
                    AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V460(DicIndex(eVDIIndex.I460)).V46001.IsNothing _
                    AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V460(DicIndex(eVDIIndex.I460)).V46001.Length > 0 _
                    AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V460(DicIndex(eVDIIndex.I460)).V46001(1).IsNothing Then

                    Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V400(DicIndex(eVDIIndex.I400)).V460(DicIndex(eVDIIndex.I460)).V46001(1).GetVariante))

                End If

            End If

        End If

        ' A 500 record adds its file only for a positive I500 index, behind the same chain of
        ' guards.
        If DicIndex(eVDIIndex.I500) > 0 _
            AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).IsNothing _
            AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V50001.IsNothing _
            AndAlso V110.V500(DicIndex(eVDIIndex.I500)).V50001.Length > 0 _
            AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V50001(1).IsNothing Then

            Ret.Add(String.Format("{0}-900-{1}", V110("00"), V110.V500(DicIndex(eVDIIndex.I500)).V50001(1).GetVariante))

        End If

        Return Ret

    End Function

    ''' <summary>
    ''' Leaves template lines unchanged in this class: the variables and the colour number are
    ''' ignored, and the same list instance is returned.
    ''' </summary>
    Protected Overrides Function ApplySurfaceAndColour(Lines As List(Of String), VDI_Vars As Dictionary(Of String, String), sRalNummer As String) As List(Of String)

        Return Lines

    End Function

    ''' <summary>
    ''' Selects the variable builder. A new order code is unwrapped from its adapter and tried
    ''' against the series table in TryGetVariables first. If the series is unknown there, or the
    ''' code is an old one, the series prefix picks a fallback builder. A series that matches no
    ''' prefix returns Nothing, which CreateVDIGeometrie treats as no variables.
    ''' </summary>
    Protected Overrides Function GeoMetrie(ordercode As IOrdercodeBase, vdi800 As String) As Dictionary(Of String, String)
        Dim PartVars As Dictionary(Of String, String) = Nothing
        If (ordercode.IsNewOrderCode) Then
            ' CType throws InvalidCastException when a new order code is not an OrdercodeAdapter.
            ' NewOrdercode supplies the IOrderCode that TryGetVariables expects.
            Dim iOrderCode As IOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
            If (TryGetVariables(iOrderCode, vdi800, PartVars)) Then
                Return PartVars
            End If
        End If
        Select Case True
            ' Unlike TryGetVariables, these prefix tests are case-sensitive. Each prefix ends with
            ' a dash right after its letters, so no two overlap and the case order does not change
            ' the result. An old "FK-EU-2014" code reaches Vars_FKEU here, while a new one has
            ' already returned above.
            Case ordercode.Serie.StartsWith("FKRS-") : Return Vars_FKRS(Me.V110, ordercode)
            Case ordercode.Serie.StartsWith("FKS-") : Return Vars_FKS(Me.V110, ordercode)
            Case ordercode.Serie.StartsWith("FK-") : Return Vars_FKEU(Me.V110, ordercode)
            Case ordercode.Serie.StartsWith("FKR-") : Return Vars_FKR(Me.V110, ordercode)
            Case ordercode.Serie.StartsWith("EK-JZ-") : Return Vars_EKJZ(Me.V110, ordercode)
        End Select
        Return PartVars
    End Function

    ''' <summary>
    ''' Builds the FKRS variables for either kind of order code. A new code takes its indices from
    ''' the V800 entry named by its VDI800 key; an old code computes them with VDIINDEX_FKRS. The
    ''' width sits at a different part position for each kind, and the rest follows Vars_FKRS_EU,
    ''' including the nine-entry AD/A1 table.
    ''' </summary>
    Private Function Vars_FKRS(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer
        Dim i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i700 As Integer
        If ordercode.IsNewOrderCode Then
            ' When the V800 entry is Nothing, all indices stay 0 and the builder still returns its
            ' fixed set of keys.
            If V110.V800(ordercode.VDI800) IsNot Nothing Then
                i160 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
                i200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
                i250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
                i260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
                i300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
                i350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
                i360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
                i400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
                i450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
                i460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
                i700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
            End If
        Else
            i160 = VDIINDEX_FKRS(V110, ordercode, "160")
            i200 = VDIINDEX_FKRS(V110, ordercode, "200")
            i250 = VDIINDEX_FKRS(V110, ordercode, "250")
            i260 = VDIINDEX_FKRS(V110, ordercode, "260")
            i300 = VDIINDEX_FKRS(V110, ordercode, "300")
            i350 = VDIINDEX_FKRS(V110, ordercode, "350")
            i360 = VDIINDEX_FKRS(V110, ordercode, "360")
            i400 = VDIINDEX_FKRS(V110, ordercode, "400")
            i450 = VDIINDEX_FKRS(V110, ordercode, "450")
            i460 = VDIINDEX_FKRS(V110, ordercode, "460")
            i700 = VDIINDEX_FKRS(V110, ordercode, "700")
        End If

        ' The 470, 480 and 490 positions are passed as literal zeros.
        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, 0, 0, 0, i700)

        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, 0, 0, 0, i700)

        Dim sDa As Double
        Dim sBd As Double
        Dim sAD1, sA1 As Double
        Dim WdgZahl As Double
        Dim AD(10) As Double
        Dim A1(10) As Double
        Dim Weite As Double
        ' Part(2) of a new code and Part(1) of an old one carry the width. The text is converted
        ' to Double under the thread culture (en-US inside CreateVDIGeometrie), so "400" gives DA
        ' = 399.
        If ordercode.IsNewOrderCode Then
            Weite = ordercode.Part(2)
        Else
            Weite = ordercode.Part(1)
        End If
        Dim sWelRa As Double
        'Sägeabmaß für Zugstange ; Differenz zu Rahmenlänge = 1mm , da Hutmuttern Mitscheibenreibung negieren
        sDa = (Weite - 1)

        'Breite Wellmatte 
        sWelRa = 1

        'Länge Zuganker
        sAD1 = 0
        sA1 = 0

        ' für FKRS
        'A(Breite) x
        AD(1) = 200
        A1(1) = 250
        AD(2) = 250
        A1(2) = 300
        AD(3) = 250
        A1(3) = 300
        AD(4) = 250
        A1(4) = 300
        AD(5) = 300
        A1(5) = 350
        AD(6) = 350
        A1(6) = 400
        AD(7) = 350
        A1(7) = 400
        AD(8) = 400
        A1(8) = 450
        AD(9) = 400
        A1(9) = 450


        ' Same rule as in Vars_FKRS_EU. With i400 above 1, i300 = 9 gives AD = 400 and A1 = 450,
        ' and an i300 outside 1 to 9 gives 200 and 250. With i400 of 1 or less, both stay 0.
        If i400 > 1 Then
            If i300 < 1 Or i300 > 9 Then
                sAD1 = 200
                sA1 = 250
            Else
                sAD1 = AD(i300)
                sA1 = A1(i300)
            End If

        End If


        Variables.Add("DA", sDa.ToString)
        Variables.Add("BD", sWelRa.ToString)
        Variables.Add("AD", sAD1.ToString)
        Variables.Add("A1", sA1.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
        Variables.Add("VDIIND", idxVdi)

        Return Variables

    End Function


    ''' <summary>
    ''' Builds the FKR variables from indices that VDIINDEX_FKR finds for both kinds of order code,
    ''' then derives DA and A from the nominal size of the chosen 700 record.
    ''' </summary>
    Private Function Vars_FKR(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)


        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer

        Dim i160 As Integer = VDIINDEX_FKR(V110, ordercode, "160")
        Dim i200 As Integer = VDIINDEX_FKR(V110, ordercode, "200")
        Dim i250 As Integer = VDIINDEX_FKR(V110, ordercode, "250")
        Dim i260 As Integer = VDIINDEX_FKR(V110, ordercode, "260")
        Dim i300 As Integer = VDIINDEX_FKR(V110, ordercode, "300")
        Dim i350 As Integer = VDIINDEX_FKR(V110, ordercode, "350")
        Dim i360 As Integer = VDIINDEX_FKR(V110, ordercode, "360")
        Dim i400 As Integer = VDIINDEX_FKR(V110, ordercode, "400")
        Dim i450 As Integer = VDIINDEX_FKR(V110, ordercode, "450")
        Dim i460 As Integer = VDIINDEX_FKR(V110, ordercode, "460")
        Dim i470 As Integer
        Dim i480 As Integer
        Dim i490 As Integer
        Dim i700 As Integer = VDIINDEX_FKR(V110, ordercode, "700")

        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        ' sBr is the record's Nenngroesse and sHe its Nennlaenge, both converted to Double.
        Dim sBr As Double = V110(i700).Nenngroesse
        Dim sHe As Double = V110(i700).Nennlaenge
        Dim sDa As Double
        ' DA is the size minus 1, or minus 2 above 401: 400 gives 399 and 500 gives 498.
        Dim sDbr As Double = sBr - 1
        If sBr > 401 Then sDbr = sBr - 2
        ' A rises in steps with the size: 28 up to 251, 33 above 251 and 38 above 501. For
        ' example, 300 gives 33 and 600 gives 38.
        Dim KeilD As Double = 28
        If sBr > 251 Then KeilD = 33
        If sBr > 501 Then KeilD = 38

        Dim WdgZahl As Double
        WdgZahl = 2


        Variables.Add("DA", sDbr.ToString)
        Variables.Add("L", sHe.ToString)
        Variables.Add("BD", WdgZahl.ToString)
        Variables.Add("A", KeilD.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
        Variables.Add("VDIIND", idxVdi)

        Return Variables

    End Function

    ''' <summary>
    ''' Builds FK-EU variables for either kind of order code. A new code's indices are read from its
    ''' V800 entry; an old code's are computed with VDIINDEX_FKEU. The size block then matches
    ''' Vars_FK_EU, with B, H and L from the chosen 700 record and BD fixed at 2.
    ''' </summary>
    Private Function Vars_FKEU(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer
        Dim i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700 As Integer
        If ordercode.IsNewOrderCode Then
            i160 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
            i200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
            i250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
            i260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
            i300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
            i350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
            i360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
            i400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
            i450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
            i460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
            i700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Else
            i160 = VDIINDEX_FKEU(V110, ordercode, "160")
            i200 = VDIINDEX_FKEU(V110, ordercode, "200")
            i250 = VDIINDEX_FKEU(V110, ordercode, "250")
            i260 = VDIINDEX_FKEU(V110, ordercode, "260")
            i300 = VDIINDEX_FKEU(V110, ordercode, "300")
            i350 = VDIINDEX_FKEU(V110, ordercode, "350")
            i360 = VDIINDEX_FKEU(V110, ordercode, "360")
            i400 = VDIINDEX_FKEU(V110, ordercode, "400")
            i450 = VDIINDEX_FKEU(V110, ordercode, "450")
            i460 = VDIINDEX_FKEU(V110, ordercode, "460")
            i700 = VDIINDEX_FKEU(V110, ordercode, "700")
        End If
        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        ' As in Vars_FK_EU, a non-positive 700 index skips every size key and VDIIND. An old code
        ' whose size VDIINDEX_FKEU cannot match gets -1 here.
        If i700 > 0 Then
            Dim sHe As Double = V110(i700).Nennhoehe
            Dim sBr As Double = V110(i700).Nennbreite
            Dim sLa As Double = V110(i700).Nennlaenge
            Dim KeilD As Double = V110(i700).sArray(6)
            Dim WdgZahl As Double
            WdgZahl = 2

            Variables.Add("B", sBr.ToString)
            Variables.Add("H", sHe.ToString)
            Variables.Add("L", sLa.ToString)
            Variables.Add("BD", WdgZahl.ToString)
            Variables.Add("KD", KeilD.ToString)
            Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
            Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
            Variables.Add("VDIIND", idxVdi)

        End If
        Return Variables
    End Function

    ''' <summary>
    ''' Builds FKS variables. Indices come from the V800 entry for a new code or from VDIINDEX_FKS
    ''' for an old one. B, H and L are parsed from an "x"-separated size text rather than read from
    ''' the 700 record, and KD and BD are fixed at 20 and 2.
    ''' </summary>
    Private Function Vars_FKS(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer
        Dim i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i700 As Integer
        If ordercode.IsNewOrderCode Then
            If V110.V800(ordercode.VDI800) IsNot Nothing Then
                i160 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
                i200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
                i250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
                i260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
                i300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
                i350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
                i360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
                i400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
                i450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
                i460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
                i700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
            End If
        Else
            i160 = VDIINDEX_FKS(V110, ordercode, "160")
            i200 = VDIINDEX_FKS(V110, ordercode, "200")
            i250 = VDIINDEX_FKS(V110, ordercode, "250")
            i260 = VDIINDEX_FKS(V110, ordercode, "260")
            i300 = VDIINDEX_FKS(V110, ordercode, "300")
            i350 = VDIINDEX_FKS(V110, ordercode, "350")
            i360 = VDIINDEX_FKS(V110, ordercode, "360")
            i400 = VDIINDEX_FKS(V110, ordercode, "400")
            i450 = VDIINDEX_FKS(V110, ordercode, "450")
            i460 = VDIINDEX_FKS(V110, ordercode, "460")
            i700 = VDIINDEX_FKS(V110, ordercode, "700")
        End If



        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, 0, 0, 0, i700)

        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, 0, 0, 0, i700)


        Dim sBr As Double
        Dim sHe As Double
        Dim sLa As Double
        Dim sD As Double
        Dim sBroB As Double

        ' The size text sits in Part(2) of a new code and Part(1) of an old one. For
        ' "300x200x500", B = 300, H = 200 and L = 500. A text with fewer than three "x"-separated
        ' parts makes the access to element 2 throw IndexOutOfRangeException.
        If ordercode.IsNewOrderCode Then
            sHe = ordercode.Part(2).Split("x"c)(1)
            sBr = ordercode.Part(2).Split("x"c)(0)
            sLa = ordercode.Part(2).Split("x"c)(2)

        Else
            sHe = ordercode.Part(1).Split("x"c)(1)
            sBr = ordercode.Part(1).Split("x"c)(0)
            sLa = ordercode.Part(1).Split("x"c)(2)

        End If

        sD = 20

        sBroB = 2
        Variables.Add("B", sBr.ToString)
        Variables.Add("H", sHe.ToString)
        Variables.Add("L", sLa.ToString)
        Variables.Add("BD", sBroB.ToString)
        Variables.Add("KD", sD.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
        Variables.Add("VDIIND", idxVdi)

        Return Variables


    End Function


    ''' <summary>
    ''' Builds the EK-JZ variables for order codes handled through the fallback path. Indices come
    ''' from VDIINDEX_EKJZ, and width, height and depth are split out of the "x"-separated text in
    ''' Part(2). Height bands and offset tables are the same as in Vars_EK_JZ.
    ''' </summary>
    Private Function Vars_EKJZ(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim FarbcodeGehaeuse1, FarbcodeGehaeuse2 As Integer

        Dim i160 As Integer = VDIINDEX_EKJZ(V110, ordercode, "160")
        Dim i200 As Integer = VDIINDEX_EKJZ(V110, ordercode, "200")
        Dim i250 As Integer = VDIINDEX_EKJZ(V110, ordercode, "250")
        Dim i260 As Integer = VDIINDEX_EKJZ(V110, ordercode, "260")
        Dim i300 As Integer = VDIINDEX_EKJZ(V110, ordercode, "300")
        Dim i350 As Integer = VDIINDEX_EKJZ(V110, ordercode, "350")
        Dim i360 As Integer = VDIINDEX_EKJZ(V110, ordercode, "360")
        Dim i400 As Integer = VDIINDEX_EKJZ(V110, ordercode, "400")
        Dim i450 As Integer = VDIINDEX_EKJZ(V110, ordercode, "450")
        Dim i460 As Integer = VDIINDEX_EKJZ(V110, ordercode, "460")
        Dim i470 As Integer
        Dim i480 As Integer
        Dim i490 As Integer
        Dim i700 As Integer = VDIINDEX_EKJZ(V110, ordercode, "700")

        Dim idxVdi As String = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)
        Dim Variables As Dictionary(Of String, String) = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i470, i480, i490, i700)

        ' VDIINDEX_EKJZ reads only a new order code; for any other code, or a value that the sheet
        ' lacks, an index is -1 and no variables can be built.
        If i700 < 0 OrElse i400 < 0 OrElse i460 < 0 Then Return Nothing
        Dim sBr As Double = VdiIWert("700", i700, 4)
        ' B is the first "x"-separated element of Part(2). For "600x1430x500", B = 600 and H =
        ' 1430, and the band below sets C to 550.
        sBr = ordercode.Part(2).Split("x"c)(0)

        Dim sHe As Double = ordercode.Part(2).Split("x"c)(1)
        Dim ir As Double = ordercode.Part(2).Split("x"c)(2)
        Dim Links As Double = 0
        Dim Rechts As Double = 0

        If (sHe < 1430) Then ir = 0
        If (sHe = 1430) Then ir = 550
        If (sHe = 1630) Then ir = 700
        If (sHe > 1630) Then ir = 800

        If (i300 = 1) Then
            Rechts = 1
        ElseIf i300 = 2 Then
            Links = 1
        End If

        Dim sA1() As Double = New Double() {0, 5, 5.5, 35, 35, 35, 40, 21, 21}
        Dim sA2() As Double = New Double() {250, 255, 255.5, 285, 285, 285, 290, 271, 271}

        ' The guard above keeps i400 and i460 from being negative, but each must still be at most
        ' 8 to index these nine-entry tables.
        Dim sP1 As Double = sA1(i400)
        Dim sP2 As Double = sA2(i460)

        Variables.Add("B", sBr.ToString)
        Variables.Add("H", sHe.ToString)
        Variables.Add("C", ir.ToString)
        Variables.Add("A1", sP1.ToString)
        Variables.Add("A2", sP2.ToString)
        Variables.Add("LINKS", Links.ToString)
        Variables.Add("RECHTS", Rechts.ToString)
        Variables.Add("FARBE1", FarbcodeGehaeuse1.ToString)
        Variables.Add("FARBE2", FarbcodeGehaeuse2.ToString)
        Variables.Add("VDIIND", idxVdi)

        Return Variables

    End Function
    ''' <summary>
    ''' Maps an old FKRS order code to record indices. Fixed tables handle 160, 200, 250, 300 and
    ''' 400, and only 700 searches the 700 records. Unlisted codes and the types 260, 350, 360 and
    ''' 460 keep -1, and 450 is set to -1 explicitly. The Do ... Loop Until 1 = 1 body runs exactly
    ''' once.
    ''' </summary>
    Private Function VDIINDEX_FKRS(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        's160,S200,S250,S260,S300,S350,S360,S400,S450,S460,S700
        Dim iRet As Integer = -1

        Dim x = ordercode.Part(0).Split("-"c)

        Do
            Select Case Satzart
                Case "160"
                    ' Part(3) codes map to 160 indices 1 to 6. Z45 and the listed ZA and ZL codes
                    ' all share index 6, and a code not listed keeps -1.
                    Select Case ordercode.Part(3)
                        Case "Z00"
                            iRet = 1
                        Case "Z01"
                            iRet = 2
                        Case "Z02"
                            iRet = 3
                        Case "Z03"
                            iRet = 4
                        Case "Z43"
                            iRet = 5
                        Case "Z45"
                            iRet = 6
                        Case "ZA03"
                            iRet = 6
                        Case "ZL06"
                            iRet = 6
                        Case "ZL07"
                            iRet = 6
                        Case "ZL08"
                            iRet = 6
                    End Select
                Case "200"
                    ' Contains is tested in order on the whole series text, so any series
                    ' containing "-20", such as "FKRS-EU-2014", gets index 2. A series with none
                    ' of the four markers gets 1.
                    Select Case True
                        Case ordercode.Serie.Contains("-10")
                            iRet = 1
                        Case ordercode.Serie.Contains("-17")
                            iRet = 1
                        Case ordercode.Serie.Contains("-20")
                            iRet = 2
                        Case ordercode.Serie.Contains("-27")
                            iRet = 2
                        Case Else
                            iRet = 1
                    End Select

                Case "250"
                    ' Only "-10" and "-17" select 250 index 2; every other series, including
                    ' "FKRS-EU-2014", gets 1.
                    Select Case True
                        Case ordercode.Serie.Contains("-10")
                            iRet = 2
                        Case ordercode.Serie.Contains("-17")
                            iRet = 2
                        Case Else
                            iRet = 1
                    End Select
                Case "260"

                Case "300"
                    ' Part(1) must be one of the nine listed nominal values to give 300 indices 1
                    ' to 9 in ascending order. Any other text keeps -1.
                    Select Case ordercode.Part(1)
                        Case "100"
                            iRet = 1
                        Case "125"
                            iRet = 2
                        Case "150"
                            iRet = 3
                        Case "160"
                            iRet = 4
                        Case "200"
                            iRet = 5
                        Case "224"
                            iRet = 6
                        Case "250"
                            iRet = 7
                        Case "280"
                            iRet = 8
                        Case "315"
                            iRet = 9
                    End Select

                Case "350"

                Case "360"

                Case "400"
                    ' "0" gives index 1, which makes the builders leave AD and A1 at 0. "ER" and
                    ' "EQ" give 2 and 3 and enable them.
                    Select Case ordercode.Part(9)
                        Case "0"
                            iRet = 1
                        Case "ER"
                            iRet = 2
                        Case "EQ"
                            iRet = 3
                    End Select

                Case "450"
                    iRet = -1
                Case "460"

                Case "700"
                    ' An exact match of Nenngroesse with Part(1) is tried first. Failing that, the
                    ' first record whose Nenngroesse has the same text after its first "x" is
                    ' taken. The fallback needs an "x" in Part(1) and in each non-null Nenngroesse
                    ' it examines, because Split(...)(1) throws IndexOutOfRangeException
                    ' otherwise.
                    For Each VDI700 As VDI100.VDI700 In V110.V700
                        If VDI700 IsNot Nothing AndAlso
                            VDI700.Nenngroesse = ordercode.Part(1) Then
                            iRet = VDI700.Index
                            Exit For
                        End If
                    Next
                    If iRet = -1 Then
                        Dim iheight As String = ordercode.Part(1).Split("x"c)(1)
                        For Each VDI700 As VDI100.VDI700 In V110.V700
                            If VDI700 IsNot Nothing AndAlso
                                VDI700.Nenngroesse.Split("x"c)(1) = iheight Then
                                iRet = VDI700.Index
                                Exit For
                            End If
                        Next

                    End If
            End Select
        Loop Until 1 = 1


        Return iRet

    End Function
    ''' <summary>
    ''' Maps an old FKR order code to record indices, combining fixed series rules (200, 260) with
    ''' searches of the records (160, 300, 350, 700). A failed search leaves the single-pass loop
    ''' through Exit Do before iRet is assigned, so the result is -1.
    ''' </summary>
    Private Function VDIINDEX_FKR(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim iRet As Integer = -1
        Dim x = ordercode.Part(0).Split("-"c)

        Do
            Select Case Satzart
                Case "160"

                    Dim vdi160Part03 = New With {.Value = ordercode.Part(3)}
                    ' The first 160 record whose variant contains Part(3) wins, so a code that
                    ' appears inside several variants matches the earliest one.
                    Dim recordIndexVariant = V110.V160.FirstOrDefault(Function(p)
                                                                          Return (p IsNot Nothing) AndAlso p.Variante.Contains(vdi160Part03.Value)
                                                                      End Function)

                    If recordIndexVariant.IsNothing Then
                        Exit Do
                    Else
                        iRet = recordIndexVariant.Index
                    End If

                Case "200"
                    Select Case True
                        ' "FKR-EU-1..." gives 2 and "FKR-EU-2..." gives 3; anything else gives 1.
                        Case ordercode.Serie.StartsWith("FKR-EU-1")
                            iRet = 2
                        Case ordercode.Serie.StartsWith("FKR-EU-2")
                            iRet = 3
                        Case Else
                            iRet = 1
                    End Select

                Case "250"

                Case "260"
                    Select Case True
                        Case ordercode.Serie.EndsWith("-6")
                            iRet = 2
                        Case ordercode.Serie.EndsWith("-7")
                            iRet = 3
                        Case Else
                            iRet = 1
                    End Select

                Case "300"
                    ' Part(1) is an "x"-separated pair reformatted as "NW <first> x <second>" to
                    ' match element 2 of a 300 record's sArray, so "200x100" becomes "NW 200 x
                    ' 100". Part(1) needs at least one "x", or aSize(1) throws.
                    Dim vdi300Part01 = New With {.Value = ordercode.Part(1)}
                    Dim aSize() As String = vdi300Part01.Value.Split("x"c)
                    Dim BestellText = New With {.Value = String.Format("NW {0} x {1}", aSize(0), aSize(1))}

                    Dim recordIndexVariant = V110.V300.FirstOrDefault(Function(p)
                                                                          Return (p IsNot Nothing) AndAlso p.sArray(2) = BestellText.Value
                                                                      End Function)

                    If recordIndexVariant.IsNothing Then
                        Exit Do
                    Else
                        iRet = recordIndexVariant.Index
                    End If
                Case "350"
                    ' The 350 records hang under a 300 record, so the 300 index is found again by
                    ' recursion. Element 2 of each 350 record's sArray is then compared with
                    ' Part(2).
                    Dim vdi350Part02 = New With {.Value = ordercode.Part(2)}
                    Dim i300 = VDIINDEX_FKR(V110, ordercode, "300")
                    Dim recordIndexVariant = V110.V300(i300).V350.FirstOrDefault(Function(p)
                                                                                     Return (p IsNot Nothing) AndAlso p.sArray(2) = vdi350Part02.Value
                                                                                 End Function)

                    If recordIndexVariant.IsNothing Then
                        Exit Do
                    Else
                        iRet = recordIndexVariant.Index
                    End If
                Case "360"
                    ' not implemented
                Case "400"
                    ' not implemented
                Case "450"

                Case "460"

                Case "700"

                    ' The 700 match compares Nenngroesse with the first "x"-element of Part(1) and
                    ' Nennlaenge with the second, so "400x600" selects the record with size 400
                    ' and length 600.
                    Dim vdi700Part01 = New With {.Values = ordercode.Part(1).Split("x"c)}
                    Dim recordIndex = V110.V700.FirstOrDefault(Function(p)
                                                                   Return (p IsNot Nothing) AndAlso p.Nenngroesse = vdi700Part01.Values(0) AndAlso p.Nennlaenge = vdi700Part01.Values(1)
                                                               End Function)
                    If Not recordIndex.IsNothing Then
                        iRet = recordIndex.Index
                    End If

            End Select
        Loop Until 1 = 1


        Return iRet

    End Function

    ''' <summary>
    ''' Maps an old FK-EU order code to record indices using the same scheme as VDIINDEX_FKR. The
    ''' 300 search text has no "NW " prefix, and the 700 search compares width, height and length.
    ''' Types with empty cases keep -1.
    ''' </summary>
    Private Function VDIINDEX_FKEU(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        ' Part0 (00) SerieNummer Dim Part1 (01) Type[Dim Part2 (02) Order-Index[Dim Part3 (03) Nennweite_BxH[Dim Part4 (04) Nennweite_L[Dim Part5 (05) Z060[Dim Part6 (06) Z200[Dim Part7 (07) Z460[Dim Part8 (08) Rahmentiefe
        Dim iRet As Integer = -1

        Dim x = ordercode.Part(0).Split("-"c)

        Do

            Select Case Satzart
                Case "160"
                    Dim vdi160Part03 = New With {.Value = ordercode.Part(3)}

                    Dim recordIndexVariant = V110.V160.FirstOrDefault(Function(p) (p IsNot Nothing) AndAlso p.Variante.Contains(vdi160Part03.Value))
                    If (recordIndexVariant Is Nothing) Then
                        Exit Do
                    Else
                        iRet = recordIndexVariant.Index
                    End If
                Case "200"
                    Select Case True
                        ' "FK-EU-1..." gives 200 index 2 and "FK-EU-2..." gives 3; any other
                        ' series gives 1.
                        Case ordercode.Serie.StartsWith("FK-EU-1")
                            iRet = 2
                        Case ordercode.Serie.StartsWith("FK-EU-2")
                            iRet = 3
                        Case Else
                            iRet = 1
                    End Select

                Case "250"

                Case "260"
                    Select Case True
                        Case ordercode.Serie.EndsWith("-6")
                            iRet = 2
                        Case ordercode.Serie.EndsWith("-7")
                            iRet = 3
                        Case Else
                            iRet = 1
                    End Select

                Case "300"
                    Dim vdi300Part01 = New With {.Value = ordercode.Part(1)}
                    Dim aSize() As String = vdi300Part01.Value.Split("x"c)
                    ' For Part(1) "400x300x500", the search text is "400 x 300", compared with
                    ' element 2 of each 300 record's sArray.
                    Dim vdi300text = New With {.Value = String.Format("{0} x {1}", aSize(0), aSize(1))}
                    Dim recordIndexVariant = V110.V300.FirstOrDefault(Function(p) (p IsNot Nothing) AndAlso p.sArray(2) = vdi300text.Value)
                    If (recordIndexVariant Is Nothing) Then
                        Exit Do
                    Else
                        iRet = recordIndexVariant.Index
                    End If

                Case "350"

                Case "360"

                Case "400"

                Case "450"

                Case "460"

                Case "700"
                    Dim vdi700Part01 = New With {.Values = ordercode.Part(1).Split("x"c)}
                    ' All three "x"-separated elements of Part(1) must equal the record's width,
                    ' height and length in that order. A text with fewer than three elements
                    ' throws IndexOutOfRangeException once the lambda reaches a non-null record.
                    Dim recordIndex = V110.V700.FirstOrDefault(Function(p) (p IsNot Nothing) AndAlso p.Nennbreite = vdi700Part01.Values(0) AndAlso p.Nennhoehe = vdi700Part01.Values(1) AndAlso p.Nennlaenge = vdi700Part01.Values(2))
                    If (Not recordIndex.IsNothing) Then
                        iRet = recordIndex.Index
                    End If

            End Select
        Loop Until 1 = 1
        Return iRet

    End Function
    ''' <summary>
    ''' Maps an old FKS order code to record indices. 160 and 400 come from code tables, 200 from
    ''' the series ending, 300 is computed from the size, and 700 is found by matching a size text
    ''' built from each record. 450 and 460 are -1 explicitly, and the other empty cases keep -1.
    ''' </summary>
    Private Function VDIINDEX_FKS(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        's160,S200,S250,S260,S300,S350,S360,S400,S450,S460,S700
        Dim iRet As Integer = -1

        Dim x = ordercode.Part(0).Split("-"c)

        Do

            Select Case Satzart
                Case "160"
                    Select Case ordercode.Part(3)
                        Case "Z00"
                            iRet = 1
                        Case "Z01"
                            iRet = 2
                        Case "Z02"
                            iRet = 3
                        Case "Z03"
                            iRet = 4
                        Case "Z43"
                            iRet = 5
                        Case "Z45"
                            iRet = 6
                        Case "ZA03"
                            iRet = 6
                        Case "ZL06"
                            iRet = 6
                        Case "ZL07"
                            iRet = 6
                        Case "ZL08"
                            iRet = 6
                    End Select
                Case "200"

                    Select Case True
                        ' A series ending in "-2" gives index 2; one ending in "-1", or anything
                        ' else, gives 1.
                        Case ordercode.Serie.EndsWith("-1")
                            iRet = 1
                        Case ordercode.Serie.EndsWith("-2")
                            iRet = 2
                        Case Else
                            iRet = 1
                    End Select

                Case "250"

                Case "260"

                Case "300"
                    ' The 300 index is computed rather than searched. The first "x"-element of
                    ' Part(1) is looked up in the width list, whose placeholder first entry puts
                    ' 200 to 800 at positions 1 to 7. The second element is looked up in the
                    ' five-value list at positions 0 to 4, and the index is second * 7 + first.
                    ' Example: "300x150" gives 2 * 7 + 2 = 16. A value missing from its list
                    ' counts as -1, so "250x100" yields -1 and "300x180" yields -5.
                    Dim AllowedWidth() As String = {"", "200", "300", "400", "500", "600", "700", "800"}
                    Dim AllowedHeight() As String = {"100", "125", "150", "160", "200"}
                    Dim sHeight As String = ordercode.Part(1).Split("x"c)(0)
                    Dim sWidth As String = ordercode.Part(1).Split("x"c)(1)
                    Dim WidthIndex As Integer = Array.IndexOf(AllowedWidth, sHeight)
                    Dim HeightIndex As Integer = Array.IndexOf(AllowedHeight, sWidth)
                    iRet = (HeightIndex * 7) + WidthIndex

                Case "350"

                Case "360"

                Case "400"
                    ' Part(8) selects the 400 index: "0" gives 1, "B" gives 2 and "E" gives 3. Any
                    ' other value keeps -1.
                    Select Case ordercode.Part(8)
                        Case "0"
                            iRet = 1
                        Case "B"
                            iRet = 2
                        Case "E"
                            iRet = 3
                    End Select

                Case "450"
                    iRet = -1
                Case "460"
                    iRet = -1
                Case "700"
                    For Each VDI700 As VDI100.VDI700 In V110.V700
                        ' Each record's size text is rebuilt from sArray elements 3, 2 and 4 in
                        ' that order, joined by "x" with no spaces, and compared with Part(1) as
                        ' it stands.
                        If VDI700 IsNot Nothing AndAlso
                            String.Format("{0}x{1}x{2}", VDI700.sArray(3), VDI700.sArray(2), VDI700.sArray(4)) = ordercode.Part(1) Then
                            iRet = VDI700.Index
                            Exit For
                        End If
                    Next

                Case Else

            End Select
        Loop Until 1 = 1

        Return iRet

    End Function

    ''' <summary>
    ''' Performs the same lookups as VDIINDEX_EK_JZ for order codes that arrive as IOrdercodeBase.
    ''' The IOrderCode is taken from the adapter when the code is a new one. For an old code,
    ''' iOrderCode stays Nothing, the first member access on it fails inside the Try, and the result
    ''' is -1.
    ''' </summary>
    Private Function VDIINDEX_EKJZ(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim vdiIdx As Integer = -1
        Dim iOrderCode As IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            iOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If
        Try
            Select Case Satzart
                Case "160"

                    Dim compVariable = New With {
                            .Value = String.Format("({0})", iOrderCode.GetPart("05").GetOption("01").CurrentPresentation)
                        }
                    Dim rec160 = V110.V160.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec160 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Component '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec160.Index
                    End If
                Case "200"

                Case "250"

                Case "260"

                Case "300"

                    Dim compVariable = New With {
                            .Value = String.Format("({0})", If(iOrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "R", "R", "L"))
                        }
                    Dim rec300 = V110.V300.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec300 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Encapsulation '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec300.Index
                    End If

                Case "350"

                Case "360"

                Case "400"
                    Dim compVariable = New With {
                            .Value = String.Format("({0})", iOrderCode.GetPart("04").GetOption("01").CurrentPresentation)
                        }
                    Dim rec400 = V110.V400.FirstOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Variante.Contains(compVariable.Value))
                    If (rec400 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Operating Side Attachment '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec400.Index
                    End If

                Case "450"

                Case "460"

                    Dim compVariable = New With {
                            .Value = String.Format("({0})", iOrderCode.GetPart("04").GetOption("02").CurrentPresentation)
                        }
                    ' The 400 index from the recursive call, made with the same arguments, selects
                    ' the parent record. Anything raised while selecting or searching it is caught
                    ' here and yields -1.
                    Dim rec460 = V110.V400(VDIINDEX_EKJZ(V110, ordercode, "400")).V460.FirstOrDefault(Function(p) (p IsNot Nothing) AndAlso p.Variante.Contains(compVariable.Value))

                    If (rec460 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Installation Side Attachment '{0}' is not supported!", compVariable.Value))
                    Else
                        vdiIdx = rec460.Index
                    End If
                Case "700"
                    Dim sizePart = iOrderCode.GetPart("03")
                    Dim compVariable = New With {
                            .Width = sizePart.GetOption("01").CurrentPresentation,
                            .Height = sizePart.GetOption("02").CurrentPresentation,
                            .Depth = sizePart.GetOption("03").CurrentPresentation
                        }
                    ' SingleOrDefault yields Nothing for no match, which leads to the
                    ' NotSupportedException below, and throws for several matches. Both outcomes
                    ' end as -1.
                    Dim rec700 = V110.V700.SingleOrDefault(Function(v) (v IsNot Nothing) AndAlso v.Nennbreite = compVariable.Width AndAlso v.Nennhoehe = compVariable.Height AndAlso v.Nennlaenge = compVariable.Depth)
                    If (rec700 Is Nothing) Then
                        Throw New NotSupportedException(String.Format("Size '{0}x{1}x{2}' is not supported!", compVariable.Width, compVariable.Height, compVariable.Depth))
                    Else
                        vdiIdx = rec700.Index
                    End If
            End Select
        Catch ex As Exception

        End Try
        Return vdiIdx

    End Function

End Class
