' Maps an order code to integer indices into VDI record tables, one index per record type
' ("Satzart" codes such as "160", "700" or "720"), and turns those indices into a dictionary of
' drawing parameters. VDIINDEX_VSD50 reads either a new-style order code, through its parts,
' options and signatures, or a legacy order-code string split on "-", "x" and "/". VDIINDEX_ASL
' reads only the legacy string. The dependent record types (710.xx, 720) first resolve the board
' ("Gleitbrett", 700) and then search the sub-lists of that board's V110 entry. Vars_ASL and
' Vars_AT collect indices for a fixed list of record types, pass them to CopyIndexToString and
' CopyIndexToDic, and add dimensions read from the board's V730 data plus two colour values.
' Throughout, -1 means that no index was found.
Option Strict On
Option Explicit On

Imports CYSADEX.Core.Extensions
Imports System.Runtime.CompilerServices
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Resolves one record type to its table index for an order code. Several cases call this same
    ''' method again for other record types, so those cases depend on the results of "160", "260",
    ''' "300" and "700".
    ''' </summary>
    Private Function VDIINDEX_VSD50(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        ' -1 is what the caller gets whenever no Return runs. Because the Catch below is empty,
        ' every exception also ends in -1: the NotSupportedExceptions thrown on purpose, a missing
        ' split segment, a failed CInt or a failed cast.
        VDIINDEX_VSD50 = -1

        Try

            Dim newordercode As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
            ' The adapter cast only happens for new-style codes. A new-style code of any other
            ' type throws InvalidCastException here, which becomes -1.
            If ordercode.IsNewOrderCode Then newordercode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode

            ' Cases with an empty body ("250", "360", "460") and any Satzart not listed fall out
            ' of this Select and return -1.
            Select Case Satzart
                Case "160"
                    If ordercode.IsNewOrderCode Then
                        Dim aussen As Boolean = (newordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey = "B00")
                        Dim ohneBeschichtung As Boolean = False
                        ' Select Case True takes the first Case that evaluates to True, so the
                        ' combined case must stay ahead of the single conditions.
                        Select Case True
                            Case aussen AndAlso ohneBeschichtung 'außen und innen
                                Return 4
                            Case ohneBeschichtung 'ohne Beschichtung
                                Return 3
                            Case aussen 'nur außen
                                Return 2
                            Case Else
                                Return 1
                        End Select
                    Else
                        Select Case True
                            ' Legacy coating: B00 among the surface options together with AB in
                            ' Option01 gives 4, AB alone gives 3, B00 alone gives 2, and neither
                            ' gives 1. Because this uses And rather than AndAlso, both queries
                            ' always run.
                            Case ordercode.Query("B00", eOrderCodePart.SurfaceOptions) And ordercode.Query("AB", eOrderCodePart.Option01)
                                Return 4
                            Case ordercode.Query("AB", eOrderCodePart.Option01) 'ohne Beschichtung
                                Return 3
                            Case ordercode.Query("B00", eOrderCodePart.SurfaceOptions) 'nur außen
                                Return 2
                            Case Else
                                Return 1
                        End Select
                    End If


                Case "200"
                    If ordercode.IsNewOrderCode Then
                        ' Only the signature keys "1" and "2" are accepted. Any other key throws,
                        ' which the Catch turns into -1.
                        Select Case newordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                            Case "1"
                                Return 1
                            Case "2"
                                Return 2
                            Case Else
                                Throw New NotSupportedException
                        End Select
                    Else
                        Select Case True
                            ' Unlike the new-style branch, a legacy code matching neither query
                            ' falls through without throwing and also yields -1.
                            Case ordercode.Query("1", eOrderCodePart.PartAll)
                                Return 1
                            Case ordercode.Query("2", eOrderCodePart.PartAll)
                                Return 2
                        End Select
                    End If

                Case "250"

                Case "260"
                    If ordercode.IsNewOrderCode Then
                        Dim rohr As Integer
                        ' A key that is not an integer is treated as 0, so it maps to index 1 and
                        ' does not fail.
                        If Not Integer.TryParse(newordercode.GetPart("02").GetOption("03").CurrentSignature.SignaturKey, rohr) Then rohr = 0
                        ' Values in steps of 25 from 0 to 125 map to 1 through 6, for example 75
                        ' gives 4. Any other value throws and ends as -1.
                        Select Case rohr
                            Case 0
                                Return 1
                            Case 25
                                Return 2
                            Case 50
                                Return 3
                            Case 75
                                Return 4
                            Case 100
                                Return 5
                            Case 125
                                Return 6
                            Case Else
                                Throw New NotSupportedException
                        End Select

                    Else
                        ' Takes the third "x" segment of the option part, so "1500x20x50" gives 50
                        ' and index 3. With fewer than three segments, or a non-numeric segment,
                        ' an exception is raised and the result is -1.
                        Dim zwischenlage As Integer = CInt(ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)(2))
                        Select Case True
                            Case zwischenlage = 0
                                Return 1
                            Case zwischenlage = 25
                                Return 2
                            Case zwischenlage = 50
                                Return 3
                            Case zwischenlage = 75
                                Return 4
                            Case zwischenlage = 100
                                Return 5
                            Case zwischenlage = 125
                                Return 6
                        End Select

                    End If

                Case "300"
                    If ordercode.IsNewOrderCode Then
                        Select Case newordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey
                            Case "AS"
                                Return 1
                            Case "DS"
                                Return 2
                            Case "AK"
                                Return 3
                            Case "DK"
                                Return 4
                            Case "AA"
                                Return 5
                            Case Else
                                Throw New NotSupportedException
                        End Select

                    Else
                        ' Legacy codes carry the same key as the third "-" segment of the full
                        ' code. An unknown key falls through to -1 without an exception.
                        Select Case (ordercode.Part(eOrderCodePart.PartAll)).Split("-"c)(2)
                            Case "AS"
                                Return 1
                            Case "DS"
                                Return 2
                            Case "AK"
                                Return 3
                            Case "DK"
                                Return 4
                            Case "AA"
                                Return 5
                        End Select
                    End If


                Case "350"
                    If ordercode.IsNewOrderCode Then
                        ' Whether a top piece is fitted ("M" key) doubles the range split into
                        ' four indices.
                        Dim kennzeichnung As Integer = newordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
                        Dim acht_aufgesetzt As Boolean = (newordercode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey = "M")
                        ' The 1500 boundary is inclusive on the low side: 1500 gives 1 or 2, while
                        ' 1501 gives 3 or 4.
                        Select Case kennzeichnung
                            Case Is <= 1500
                                If acht_aufgesetzt Then Return 2 Else Return 1
                            Case Is > 1500
                                If acht_aufgesetzt Then Return 4 Else Return 3
                        End Select
                    Else
                        ' Legacy equivalent: the first "x" segment is the value, and "-M" anywhere
                        ' in the full code marks the top piece. For example, "1800x20x50" in a
                        ' code containing "-M" gives 4.
                        Dim kennzeichnung As Integer = CInt(ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)(0))
                        Select Case True
                            Case kennzeichnung <= 1500
                                If ordercode.Part(eOrderCodePart.PartAll).Contains("-M") Then Return 2
                                Return 1
                            Case kennzeichnung > 1500
                                If ordercode.Part(eOrderCodePart.PartAll).Contains("-M") Then Return 4
                                Return 3
                        End Select
                    End If

                Case "350.01"
                    Return 1

                Case "360"

                Case "400"
                    Return 10

                Case "450"
                    Return 10

                Case "460"

                Case "700"
                    ' A throw-away VDI700 instance whose sArray(1) carries the lookup key. Its
                    ' FirstEqualSearch method serves as the predicate over V110.V700.
                    Dim typ As New VDI100.VDI700
                    typ.sArray(1) = String.Empty

                    If ordercode.IsNewOrderCode Then

                        Dim brettbreite As Integer = newordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
                        Dim brettdicke As Integer
                        ' A non-numeric thickness key becomes 0, so the key still formats, for
                        ' example as "200 x 0".
                        If Not Integer.TryParse(newordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey, brettdicke) Then
                            brettdicke = 0
                        End If
                        ' The key uses " x " with spaces, for example width 200 and thickness 20
                        ' give "200 x 20". The same spacing is used in the legacy branch and in
                        ' VDIINDEX_ASL.
                        typ.sArray(1) = String.Format("{0} x {1}", brettbreite, brettdicke)
                    Else

                        'Sonderbretter beachten
                        Dim abmessungen = ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)

                        ' When Option01 is filled ('Sonderbretter'), the width comes from it
                        ' instead of from the first segment of the option part.
                        If ordercode.Part(eOrderCodePart.Option01).Length > 0 Then
                            Dim sonder = ordercode.Part(eOrderCodePart.Option01).ToString.Split("/"c)
                            ' For example, Option01 "S/10x200x3" gives sonder(1) = "10x200x3",
                            ' whose second "x" segment "200" becomes the width. With
                            ' abmessungen(1) = "20" the key is "200 x 20". A missing "/" or "x"
                            ' segment throws and the result is -1.
                            typ.sArray(1) = CStr(String.Format("{0} x {1}", sonder(1).Split("x"c)(1), abmessungen(1)))
                        Else
                            typ.sArray(1) = CStr(String.Format("{0} x {1}", abmessungen(0), abmessungen(1)))
                        End If
                    End If
                    ' If no V700 entry satisfies the predicate, Exit Function leaves the -1 set at
                    ' the top.
                    Dim indexVarForGB = V110.V700.FirstOrDefault(AddressOf typ.FirstEqualSearch)
                    If IsNothing(indexVarForGB) Then Exit Function
                    Return indexVarForGB.Index

                Case "710.02"
                    Dim dreifachlage As New VDI100.VDI71002
                    If ordercode.IsNewOrderCode Then
                        Dim rohrInnendurchmesser As Integer
                        If Not Integer.TryParse(newordercode.GetPart("02").GetOption("03").CurrentSignature.SignaturKey, rohrInnendurchmesser) Then
                            rohrInnendurchmesser = 0
                        End If
                        ' Same source and same parsing fallback as record type "260", but here the
                        ' raw diameter is the key, not the 1 to 6 index.
                        dreifachlage.sArray(1) = rohrInnendurchmesser.ToString
                    Else
                        'Rohrinnendurchmesser
                        dreifachlage.sArray(1) = ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)(2)
                    End If

                    ' The 260 index is only used below, as a positional fallback when no V71002
                    ' entry matches the diameter key.
                    Dim indexVSD260 = VDIINDEX_VSD50(ordercode, "260") ' Innenfutterstablage
                    Dim indexVSD700 As Integer = VDIINDEX_VSD50(ordercode, "700") ' Gleitbrett

                    ' Guards the board entry before its sub-list is searched. An invalid board
                    ' index that makes V110 throw instead ends as -1 through the Catch.
                    If IsNothing(V110(indexVSD700)) Then Exit Function
                    Dim indexVSD71002 = V110(indexVSD700).V71002.FirstOrDefault(AddressOf dreifachlage.FirstEqualSearch)

                    If Not IsNothing(indexVSD71002) Then
                        Return indexVSD71002.Index
                    Else

                        ' Fallback: picks V71002 by position, using the "260" index (1 to 6, or
                        ' -1). An out-of-range position throws and yields -1.
                        Return V110(indexVSD700).V71002(indexVSD260).Index
                    End If

                Case "710.11"
                    ' The overhang entries live under the board's V110 entry, so the board index
                    ' is resolved first and any failure ends in -1.
                    Dim indexVSD700 As Integer = VDIINDEX_VSD50(ordercode, "700") ' Gleitbrett
                    If IsNothing(V110(indexVSD700)) Then Exit Function
                    Dim ueberhanglaenge As New VDI100.VDI71011
                    If ordercode.IsNewOrderCode Then
                        Dim brettbreite As Integer = newordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
                        ueberhanglaenge.sArray(1) = brettbreite.ToString
                    Else
                        ' Legacy width is the first "x" segment, for example "1500" from
                        ' "1500x20x50". This is the same value that "350" compares against 1500.
                        ueberhanglaenge.sArray(1) = ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)(0)
                    End If
                    Dim indexVarForGB = V110(indexVSD700).V71011.FirstOrDefault(AddressOf ueberhanglaenge.FirstEqualSearch)
                    If IsNothing(indexVarForGB) Then Exit Function
                    Return indexVarForGB.Index

                Case "710.12"
                    Dim indexVSD700 As Integer = VDIINDEX_VSD50(ordercode, "700") ' Gleitbrett
                    If IsNothing(V110(indexVSD700)) Then Exit Function
                    Dim bremsstreifen As New VDI100.VDI71012
                    ' "0" is the key for no brake strip. New-style codes always keep it, because
                    ' only legacy codes are parsed below.
                    bremsstreifen.sArray(1) = "0"
                    If ordercode.IsNewOrderCode = False Then
                        If Not String.IsNullOrWhiteSpace(ordercode.Part(eOrderCodePart.Option01)) Then
                            ' For example, Option01 "S/10x200x3" gives "3": the second "/" part,
                            ' then its third "x" segment.
                            bremsstreifen.sArray(1) = ordercode.Part(eOrderCodePart.Option01).Split("/"c)(1).Split("x"c)(2)
                        End If

                    End If
                    Dim indexVarForGB = V110(indexVSD700).V71012.FirstOrDefault(AddressOf bremsstreifen.FirstEqualSearch)
                    If IsNothing(indexVarForGB) Then Exit Function
                    Return indexVarForGB.Index

                Case "720"
                    ' 720 entries are found by two derived indices, coating ("160") and pull strip
                    ' ("300"), within the board found by "700".
                    Dim indexVSD160 As Integer = VDIINDEX_VSD50(ordercode, "160") ' Beschichtung
                    Dim indexVSD700 As Integer = VDIINDEX_VSD50(ordercode, "700") ' Gleitbrett
                    Dim indexVSD300 As Integer = VDIINDEX_VSD50(ordercode, "300") ' Auszugsleiste
                    If Not IsNothing(V110(indexVSD700)) Then
                        ' The indices are compared as strings against sArray(1) and sArray(2), so
                        ' a failed lookup (-1) is searched for as "-1". With no match, control
                        ' falls out of the Select and returns -1.
                        Dim indexVSD720 As VDI100.VDI720 = V110(indexVSD700).V720.FirstOrDefault(Function(eintrag) eintrag.sArray(1) = indexVSD160.ToString AndAlso eintrag.sArray(2) = indexVSD300.ToString)
                        If Not IsNothing(indexVSD720) Then Return indexVSD720.Index
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Function

#Region "Anfangsfarbe und Endfarbe definieren  ASL ab 26.08.09/19.06.10"

    ''' <summary>
    ''' Builds the drawing parameter set for the ASL variant. It collects one index per record type
    ''' from VDIINDEX_ASL and then adds length, height and the two colour values. It has no
    ''' exception handling, so failures in the V110 lookup or in CDbl reach the caller.
    ''' </summary>
    Private Function Vars_ASL(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' Satzart eintragen, über die Index geholt werden kann . Werte in ()= Index
        Dim intAnfangsfarbe As Integer
        Dim intEndfarbe As Integer
        ' Most record types listed here have no branch in VDIINDEX_ASL and come back as -1. Only
        ' "160", "400", "450" and "700" can produce other values.
        Dim indexAnfangsfarbe As Integer = VDIINDEX_ASL(ordercode, "160") ' Beschichtung (9, 10, 11, 4)
        Dim indexGrifflochunt As Integer = VDIINDEX_ASL(ordercode, "200") 'GL(1), <GL>(2), <<GL>>(3), KGL(4)
        Dim indexGrifflochgro As Integer = VDIINDEX_ASL(ordercode, "250") 'GL(5), <GL>(6), <<GL>>(7), ohneGL(8)
        Dim indexDreifachlage As Integer = VDIINDEX_ASL(ordercode, "260") 'Dreifachlage (x18)
        Dim indexAuszagestleis As Integer = VDIINDEX_ASL(ordercode, "300") 'AsL(1), DsL(2), AKL(3), DKL(4), AAL(5)
        Dim indexRandschutzleis As Integer = VDIINDEX_ASL(ordercode, "350")

        Dim indexAbdeckhaupe As Integer = VDIINDEX_ASL(ordercode, "360") 'Dreifachlage (x19)
        Dim indexEndfarbe As Integer = VDIINDEX_ASL(ordercode, "400") 'Endfarbe(1,5,6,10,12)
        Dim indexPvcfolie As Integer = VDIINDEX_ASL(ordercode, "450") 'Pvc Schutzfolie  ASL (10), SL (31)
        Dim indexAnschlussk As Integer = VDIINDEX_ASL(ordercode, "460") 'Anschlussk berücksichtgigen bereits über Dämmband(17)


        'Beachlage und Beharrschicht
        Dim indexBeachlage As Integer = VDIINDEX_ASL(ordercode, "500") 'Annahme 3mm
        Dim indexBeharrschich As Integer = VDIINDEX_ASL(ordercode, "550") '(z.t. durch die Beachlage abgedeckt)

        'ElektrostatischeAbl
        Dim indexElektrostata As Integer = VDIINDEX_ASL(ordercode, "560") 'keine Anfrage (1-6)

        'Gleitbrett
        Dim indexGleitbrett As Integer = VDIINDEX_ASL(ordercode, "700") 'nach Profil Gleitbrett

        'Bodenprofil
        Dim indexBodenprofil As Integer = 0


        ' The same fifteen values, in the same order, go to CopyIndexToString and CopyIndexToDic.
        ' Adding or reordering a record type means changing both calls.
        Dim preVar = CopyIndexToString(indexAnfangsfarbe, indexGrifflochunt, indexGrifflochgro, indexDreifachlage, indexAuszagestleis, _
        indexRandschutzleis, indexAbdeckhaupe, indexEndfarbe, indexPvcfolie, indexAnschlussk, indexBeachlage, indexBeharrschich, indexElektrostata, indexGleitbrett, indexBodenprofil)

        Dim myDic As Dictionary(Of String, String) = CopyIndexToDic(indexAnfangsfarbe, indexGrifflochunt, indexGrifflochgro, indexDreifachlage, indexAuszagestleis, _
        indexRandschutzleis, indexAbdeckhaupe, indexEndfarbe, indexPvcfolie, indexAnschlussk, indexBeachlage, indexBeharrschich, indexElektrostata, indexGleitbrett, indexBodenprofil)

        ' L H B Anfangsfarbe Endfarbe
        Dim L As Double = CDbl(V110(indexGleitbrett).V730(1).sArray(3))
        ' L and H are read from sArray(3) and sArray(4) of the V730 entry at position 1 of the
        ' selected board. CDbl parses them with the current culture.
        Dim H As Double = CDbl(V110(indexGleitbrett).V730(1).sArray(4))


        ' FARBE1 takes the "400" index (19 for SL, 10 for ASL) and FARBE2 takes the "450" index
        ' (31 for SL, 10 for ASL).
        intAnfangsfarbe = indexEndfarbe
        intEndfarbe = indexPvcfolie
        'Bemassung ergänzen
        myDic.Add("L", L.ToString)
        ' Dictionary.Add throws ArgumentException for a key that is already present, so these keys
        ' must not also be produced by CopyIndexToDic.
        myDic.Add("H", H.ToString)
        myDic.Add("FARBE1", intAnfangsfarbe.ToString)
        myDic.Add("FARBE2", intEndfarbe.ToString)
        myDic.Add("VDIIND", preVar)

        Return myDic
    End Function


    ''' <summary>
    ''' Legacy-only index lookup for the ASL/SL series. No Try is used, so split-index or lookup
    ''' errors propagate, and record types without a branch return -1.
    ''' </summary>
    Private Function VDIINDEX_ASL(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        'Eintrag
        VDIINDEX_ASL = -1
        ' Split always succeeds, but only "160" indexes parts. A code without "-" makes parts(1)
        ' throw IndexOutOfRangeException there.
        Dim parts As String() = ordercode.Part(eOrderCodePart.PartAll).Split("-"c)

        Select Case Satzart
            Case "160"
                ' The second "-" segment selects the coating index: D is 9, AG is 10, DG is 11 and
                ' AS is 4. Anything else returns -1.
                Select Case parts(1) 'First

                    Case "D"
                        Return 9 'Dreifachlage'
                    Case "AG"
                        Return 10 'Dreifachlage'
                    Case "DG"
                        Return 11 'Dreifachlage'
                    Case "AS"
                        Return 4 'Dreifachlage'
                End Select
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                ' The two Selects on Serie run in sequence. SL returns from the first, ASL from
                ' the second, and any other series falls through to -1. The same pattern is used
                ' for "450".
                Select Case ordercode.Serie
                    Case "SL"
                        Return 19 'Alurahmen (eckig)'
                End Select
                Select Case ordercode.Serie
                    Case "ASL"
                        Return 10 'Alurahmen (eckig)'
                End Select
            Case "450"
                Select Case ordercode.Serie
                    Case "SL"
                        Return 31 'ohne'
                End Select
                Select Case ordercode.Serie
                    Case "ASL"
                        Return 10 'ohne'
                End Select
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                'Gleitbrett
                Dim typ As New VDI100.VDI700
                ' Builds the "width x thickness" key from the first two "x" segments of the option
                ' part, with the same spacing as VDIINDEX_VSD50. Fewer than two segments throws.
                typ.sArray(1) = CStr(String.Format("{0} x {1}", ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)(0), ordercode.Part(eOrderCodePart.PartOption02).Split("x"c)(1)))
                Dim indexVarForGB As VDI100.VDI700 = Nothing
                ' Any followed by First scans V700 twice with the same predicate. The result is
                ' the same as a single FirstOrDefault.
                If V110.V700.Any(AddressOf typ.FirstEqualSearch) Then
                    indexVarForGB = V110.V700.First(AddressOf typ.FirstEqualSearch)
                End If

                If IsNothing(indexVarForGB) Then Exit Function
                Return indexVarForGB.Index
            ' A constant index, independent of the order code.
            Case "710.01"
                Return 1 'ohne'
        End Select
    End Function
#End Region

#Region "Anfangsfarbe und Endfarbe definieren  AT"

    ''' <summary>
    ''' Same assembly as Vars_ASL, but indices come from VDIINDEX_AT and the width B is added.
    ''' Exceptions from the V110 lookup or from CDbl propagate to the caller.
    ''' </summary>
    Private Function Vars_AT(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' Satzart eintragen, über die Index geholt werden kann . Werte in ()= Index
        Dim intAnfangsfarbe As Integer
        Dim intEndfarbe As Integer
        Dim indexAnfangsfarbe As Integer = VDIINDEX_AT(ordercode, "160") ' Beschichtung (9, 10, 11, 4)
        Dim indexGrifflochunt As Integer = VDIINDEX_AT(ordercode, "200") 'GL(1), <GL>(2), <<GL>>(3), KGL(4)
        Dim indexGrifflochgro As Integer = VDIINDEX_AT(ordercode, "250") 'GL(5), <GL>(6), <<GL>>(7), ohneGL(8)
        Dim indexDreifachlage As Integer = VDIINDEX_AT(ordercode, "260") 'Dreifachlage (x18)
        Dim indexAuszagestleis As Integer = VDIINDEX_AT(ordercode, "300") 'AsL(1), DsL(2), AKL(3), DKL(4), AAL(5)
        Dim indexRandschutzleis As Integer = VDIINDEX_AT(ordercode, "350")

        Dim indexAbdeckhaupe As Integer = VDIINDEX_AT(ordercode, "360") 'Dreifachlage (x19)
        Dim indexEndfarbe As Integer = VDIINDEX_AT(ordercode, "400") 'Endfarbe(1,5,6,10,12)
        Dim indexPvcfolie As Integer = VDIINDEX_AT(ordercode, "450") 'Pvc Schutzfolie  ASL (10), SL (31)
        Dim indexAnschlussk As Integer = VDIINDEX_AT(ordercode, "460") 'Anschlussk berücksichtgigen bereits über Dämmband(17)


        'Beachlage und Beharrschicht
        Dim indexBeachlage As Integer = VDIINDEX_AT(ordercode, "500") 'Annahme 3mm
        Dim indexBeharrschich As Integer = VDIINDEX_AT(ordercode, "550") '(z.t. durch die Beachlage abgedeckt)

        'ElektrostatischeAbl
        Dim indexElektrostata As Integer = VDIINDEX_AT(ordercode, "560") 'keine Anfrage (1-6)

        'Gleitbrett
        Dim indexGleitbrett As Integer = VDIINDEX_AT(ordercode, "700") 'nach Profil Gleitbrett

        'Bodenprofil
        Dim indexBodenprofil As Integer = 0


        Dim preVar = CopyIndexToString(indexAnfangsfarbe, indexGrifflochunt, indexGrifflochgro, indexDreifachlage, indexAuszagestleis, _
        indexRandschutzleis, indexAbdeckhaupe, indexEndfarbe, indexPvcfolie, indexAnschlussk, indexBeachlage, indexBeharrschich, indexElektrostata, indexGleitbrett, indexBodenprofil)

        Dim myDic As Dictionary(Of String, String) = CopyIndexToDic(indexAnfangsfarbe, indexGrifflochunt, indexGrifflochgro, indexDreifachlage, indexAuszagestleis, _
        indexRandschutzleis, indexAbdeckhaupe, indexEndfarbe, indexPvcfolie, indexAnschlussk, indexBeachlage, indexBeharrschich, indexElektrostata, indexGleitbrett, indexBodenprofil)

        ' L H B Anfangsfarbe Endfarbe
        Dim L As Double = CDbl(V110(indexGleitbrett).V730(1).sArray(3))
        Dim H As Double = CDbl(V110(indexGleitbrett).V730(1).sArray(4))
        ' B comes from sArray(5) of the same V730 entry that supplies L and H.
        Dim B As Double = CDbl(V110(indexGleitbrett).V730(1).sArray(5))

        If ordercode.Query("A1", eOrderCodePart.Option02) Then

        ElseIf ordercode.Query("B1", eOrderCodePart.Option02) Then

        End If

        ' As in Vars_ASL, the two colours are the "400" and "450" indices, not separate colour
        ' lookups.
        intAnfangsfarbe = indexEndfarbe
        intEndfarbe = indexPvcfolie
        'Bemassung ergänzen
        myDic.Add("L", L.ToString)
        myDic.Add("H", H.ToString)
        ' "B" is the one key that this variant adds and Vars_ASL does not. The duplicate-key rule
        ' of Dictionary.Add applies to it as well.
        myDic.Add("B", B.ToString)
        myDic.Add("FARBE1", intAnfangsfarbe.ToString)
        myDic.Add("FARBE2", intEndfarbe.ToString)
        myDic.Add("VDIIND", preVar)

        Return myDic
    End Function

#End Region

End Class
