' Maps an order code to row indices for a fixed list of VDI record types (Satzarten), then turns
' the record 700 row chosen by those indices into a dictionary of named string values.
' VDIINDEX_TASilenzio and VDIINDEX_TZSilenzio decide one index per record type, mostly from the
' order code's VDI800 number or its part presentations. Their "700" case first calls the same
' function for "500" and uses the result to build a lookup key. Each Vars_* function asks for the
' indices in the fixed order 160 … 700, packs them with CopyIndexToString and CopyIndexToDic,
' reads dimensions with VdiRWert for the record 700 row C14, derives further values and adds
' everything as strings. Vars_TVM skips the index functions and reads stored indices from the V800
' row selected by ordercode.VDI800.
Imports VDI100.Extensions
Imports CYSADEX.Business.Interfaces
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDI_Part35
    Inherits VDI

    ''' <summary>
    ''' Returns the row index for one record type. It returns -2 for a Satzart with no case, -1 when
    ''' a case sets nothing or a lookup finds no row, 0 for record types whose inner Select has only
    ''' Case Else, and the found or fixed index otherwise.
    ''' </summary>
    Private Function VDIINDEX_TASilenzio(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrderCode,
                                         ByVal Satzart As String) As Integer

        '-2 Parameter ausserhalb der Definition
        '-1 Fehler im Code
        '0 Per Definition keine AUswahl
        Dim index As Integer = -1

        ' The CType casts below throw InvalidCastException if ordercode does not implement
        ' IOrdercodeBase, so every VDI800 branch depends on this type.
        assertion(TypeOf (ordercode) Is Tools.Interchange.OrderCode.IOrdercodeBase, "unbekannter Typ!!")

        '*****************************************
        Select Case Satzart

            ' VDI800 values 6, 1, 8 and 13 all give 1. Any other VDI800, for example 2, matches no
            ' case and leaves -1.
            Case "160"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case 6
                        index = 1
                    Case 1, 8, 13
                        index = 1
                End Select

            ' The same four VDI800 values give 1. Any other value leaves -1.
            Case "200"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case 1, 6, 8, 13
                        index = 1
                End Select

            ' The inner Select has only Case Else, so the result is 0 whatever VDI800 holds. The
            ' cases 260, 350, 360, 450, 460, 550 and 560 work the same way.
            Case "250"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "260"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "300"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case 1, 6, 8, 13
                        index = 1
                End Select

            Case "350"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "360"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "400"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        ' Takes the product line from the presentation of part "02" option "01".
                        ' FirstOrDefault returns the first V400 row, in V400 order, whose Text
                        ' equals V400_TxtOne.
                        Dim V115_02 = GetProductLine(ordercode.GetPart("02").GetOption("01").CurrentPresentation)
                        ' When no V400 record has the Text returned by GetProductLine, the index
                        ' stays -1.
                        Dim z400 = (From k In V110.V400 Where k.Text = V115_02.V400_TxtOne).FirstOrDefault
                        If z400 IsNot Nothing Then
                            index = z400.Index
                        End If

                End Select

            Case "450"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "460"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "500"
                ' ToUpperInvariant makes "easy" and "Easy" both give 2, and "elab" give 1. Only
                ' these two words are matched without regard to case.
                Select Case ordercode.GetPart("04").GetOption("01").CurrentPresentation.ToUpperInvariant
                    Case "EASY"
                        index = 2
                    Case "ELAB"
                        index = 1
                    Case Else
                        ' The suffix tests run on the presentation as given, not the upper-cased
                        ' one. For example, "X10" ends with "0" and gives 1, and "X12" gives 3. So
                        ' this case always returns 1, 2 or 3.
                        If ordercode.GetPart("04").GetOption("01").CurrentPresentation.EndsWith("0") OrElse
                            ordercode.GetPart("04").GetOption("01").CurrentPresentation.EndsWith("0-J6") Then
                            index = 1
                        Else
                            index = 3
                        End If
                End Select

            Case "550"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "560"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            ' Builds the key SerieAlias[-D]/part02 presentation/controller variant and looks it up
            ' in V800. For example, alias "S" with part 01 filled, part 02 "K" and variant
            ' "Easy-Regler" gives "S-D/K/Easy".
            Case "700"

                Dim stat = ordercode.SerieAlias
                If Not String.IsNullOrWhiteSpace(ordercode.GetPart("01").GetOption("01").CurrentPresentation) Then
                    ' "-D" is appended only when part "01" option "01" contains non-whitespace
                    ' text. Empty, Nothing or blank text keeps the bare alias.
                    stat &= "-D"
                End If
                Dim merkmal1 As String = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                ' Recursive call for "500", which returns 1, 2 or 3. That value indexes V500 to
                ' pick the variant text.
                Dim regler As String = V110.V500(VDIINDEX_TASilenzio(V110, ordercode, "500")).Variante

                ' String.Replace is case-sensitive. "regler" is removed first and "-Regler"
                ' second, so "Elabregler" becomes "Elab" and "Easy-Regler" becomes "Easy".
                Dim merkmal As String = $"{stat}/{merkmal1}/{regler.Replace("regler", "").Replace("-Regler", "")}"

                ' The key must match a V800 V000 exactly, case included. With no match v800 is
                ' Nothing, and the index stays -1.
                Dim v800 = V110.V800.FirstOrDefault(Function(k) k.V000 = merkmal)

                ' The VDI110 default indexer resolves the V700Index stored on the V800 row.
                ' Without a V800 match, z700 is Nothing and the index stays -1.
                Dim z700 = If(v800 IsNot Nothing, V110(v800.V700Index), Nothing)
                If z700 IsNot Nothing Then
                    index = z700.Index
                End If

            ' Any record type not listed above, such as "100", gives -2.
            Case Else
                index = -2

        End Select

        Return index

    End Function

    ''' <summary>
    ''' Applies exactly the same rules as VDIINDEX_TASilenzio, case by case, but as a separate copy.
    ''' A change to one is not carried into the other, and its "700" case recurses into this
    ''' function for "500".
    ''' </summary>
    Private Function VDIINDEX_TZSilenzio(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrderCode,
                                         ByVal Satzart As String) As Integer

        '-2 Parameter ausserhalb der Definition:  failsave
        '-1 Fehler im Code
        '0 Per Definition keine AUswahl
        Dim index As Integer = -1

        assertion(TypeOf (ordercode) Is Tools.Interchange.OrderCode.IOrdercodeBase, "unbekannter Typ!!")

        '*****************************************
        Select Case Satzart

            Case "160"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case 6
                        index = 1
                    Case 1, 8, 13
                        index = 1
                End Select

            Case "200"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case 1, 6, 8, 13
                        index = 1
                End Select

            Case "250"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "260"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "300"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case 1, 6, 8, 13
                        index = 1
                End Select

            Case "350"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "360"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "400"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        Dim V115_02 = GetProductLine(ordercode.GetPart("02").GetOption("01").CurrentPresentation)
                        ' As in the TASilenzio version, a missing V400 text leaves -1.
                        Dim z400 = (From k In V110.V400 Where k.Text = V115_02.V400_TxtOne).FirstOrDefault
                        If z400 IsNot Nothing Then
                            index = z400.Index
                        End If

                End Select

            Case "450"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "460"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "500"
                Select Case ordercode.GetPart("04").GetOption("01").CurrentPresentation.ToUpperInvariant
                    Case "EASY"
                        index = 2
                    Case "ELAB"
                        index = 1
                    Case Else
                        If ordercode.GetPart("04").GetOption("01").CurrentPresentation.EndsWith("0") OrElse
                            ordercode.GetPart("04").GetOption("01").CurrentPresentation.EndsWith("0-J6") Then
                            index = 1
                        Else
                            index = 3
                        End If
                End Select

            Case "550"
                '*** abhängige Satzarten
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "560"
                Select Case CType(ordercode, Tools.Interchange.OrderCode.IOrdercodeBase).VDI800
                    Case Else
                        index = 0
                End Select

            Case "700"

                Dim stat = ordercode.SerieAlias
                If Not String.IsNullOrWhiteSpace(ordercode.GetPart("01").GetOption("01").CurrentPresentation) Then
                    stat &= "-D"
                End If
                Dim merkmal1 As String = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                ' Recurses into the TZ function, not the TA one, so both "500" rules must stay in
                ' step for the 700 key to match.
                Dim regler As String = V110.V500(VDIINDEX_TZSilenzio(V110, ordercode, "500")).Variante

                Dim merkmal As String = $"{stat}/{merkmal1}/{regler.Replace("regler", "").Replace("-Regler", "")}"

                Dim v800 = V110.V800.FirstOrDefault(Function(k) k.V000 = merkmal)

                Dim z700 = If(v800 IsNot Nothing, V110(v800.V700Index), Nothing)
                If z700 IsNot Nothing Then
                    index = z700.Index
                End If

            Case Else
                index = -2

        End Select

        Return index

    End Function

    ''' <summary>
    ''' Builds the variable set for the plain TZSilenzio variant. The indices come from
    ''' VDIINDEX_TZSilenzio, the dimensions from record 700 row C14 sub-record "730", and the
    ''' derived values E, F, G, the fixed lip and wall values, and the NWT count are added. All of
    ''' them are stored as strings under fixed keys.
    ''' </summary>
    Private Function Vars_TZSilenzio(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrderCode) _
            As Dictionary(Of String, String)

        ' SK_Farbe is never assigned here, so it keeps the Integer default 0 and FARBE2 is written
        ' as "0".
        Dim SK_Farbe As Integer
        ' The order of these 14 calls sets the order of the values passed to CopyIndexToString and
        ' CopyIndexToDic. Reordering them changes the VDIIND string and the index entries.
        Dim C1 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "160")
        Dim C2 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "200")
        Dim C3 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "250")
        Dim C4 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "260")
        Dim C5 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "300")
        Dim C6 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "350")
        Dim C7 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "360")
        Dim C8 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "400")
        Dim C9 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "450")
        Dim C10 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "460")
        Dim C11 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "500")
        Dim C12 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "550")
        Dim C13 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "560")
        Dim C14 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "700")
        Dim ind = CopyIndexToString(C1, C2, C3, C4, C5, C6, C7, C8, C9, C10, C11, C12, C13, C14)

        Dim allVars = CopyIndexToDic(C1, C2, C3, C4, C5, C6, C7, C8, C9, C10, C11, C12, C13, C14)


        ' Every dimension read depends on C14, the record 700 index. Row 1 of "730" supplies
        ' columns 4 to 11, row 2 supplies LTS and row 3 supplies LWT, B, H and A.
        Dim L As Double = VdiRWert("700", C14, "730", 1, 4)
        Dim B3 As Double = VdiRWert("700", C14, "730", 1, 5)
        Dim H3 As Double = VdiRWert("700", C14, "730", 1, 6)
        Dim B0 As Double = VdiRWert("700", C14, "730", 1, 7)
        Dim B1 As Double = VdiRWert("700", C14, "730", 1, 8)
        Dim H0 As Double = VdiRWert("700", C14, "730", 1, 9)
        Dim H1 As Double = VdiRWert("700", C14, "730", 1, 10)
        Dim AZ As Double = VdiRWert("700", C14, "730", 1, 11)
        'Wert
        Dim LTS As Double = VdiRWert("700", C14, "730", 2, 4)
        'Lippe
        Dim E As Double = H0 + 34
        ' The lip values are offsets from the read dimensions. For example, H0 = 300 gives E =
        ' 334, and B3 = 500 gives F = 432 and G = 398.
        Dim F As Double = B3 - 68
        Dim G As Double = B3 - 102
        Dim WS As Double = 1
        Const BS As Double = 1
        ' BZ, HZ and RZ are plain copies of B3, H0 and H3 in this variant. The _D variants derive
        ' them differently.
        Dim BZ As Double = B3
        Dim HZ As Double = H0
        Dim RZ As Double = H3

        'Wert
        Dim LWT As Double = VdiRWert("700", C14, "730", 3, 4)
        'Wert
        Dim B As Double = VdiRWert("700", C14, "730", 3, 5)
        'Wert
        Dim H As Double = VdiRWert("700", C14, "730", 3, 6)
        'Wert
        Dim A As Double = VdiRWert("700", C14, "730", 3, 7)

        Dim D As Double = 10
        Dim R As Double = 10.45
        ' Convert.ToInt32 rounds to the nearest integer, with ties going to even. For example, H =
        ' 300 gives (300 - 28.713) / 42.426 ≈ 6.39, so NWT = 6.
        Dim NWT As Integer = Convert.ToInt32((H - (28713 / 1000)) / 42.426)

        Dim LPTS As Double = 0
        Dim LPWT As Double = 0
        Dim WT As Double = 0
        Dim TS_1 As Double = 0
        ' The C1 branches set flags and lengths. C1 = 2 sets TS and LPTS = L, and C1 = 3 sets WT
        ' and LPWT = L. C1 = 4 sets both, with LPTS = L + LWT, for example 1000 + 200 = 1200. Any
        ' other C1 leaves all four at 0.
        If C1 = 2 Then
            LPTS = L
            TS_1 = 1
        End If
        If C1 = 3 Then
            LPWT = L
            WT = 1
        End If
        If C1 = 4 Then
            TS_1 = 1
            WT = 1
            LPWT = L
            LPTS = L + LWT
        End If

        ' FARBE1 is the record 200 index itself, not a value read from a table.
        Dim FARBE1 = C2
        ' Dictionary.Add throws ArgumentException on a key already present, so none of these names
        ' may also come from CopyIndexToDic. Double.ToString formats with the current culture, so
        ' "10.45" may be written with a comma.
        allVars.Add("L", L.ToString)
        allVars.Add("B3", B3.ToString)
        allVars.Add("H3", H3.ToString)
        allVars.Add("B0", B0.ToString)
        allVars.Add("B1", B1.ToString)
        allVars.Add("H0", H0.ToString)
        allVars.Add("H1", H1.ToString)
        allVars.Add("E", E.ToString)
        allVars.Add("F", F.ToString)
        allVars.Add("G", G.ToString)
        allVars.Add("WS", WS.ToString)
        allVars.Add("BS", BS.ToString)
        allVars.Add("AZ", AZ.ToString)
        allVars.Add("BZ", BZ.ToString)
        allVars.Add("HZ", HZ.ToString)
        allVars.Add("RZ", RZ.ToString)
        allVars.Add("LTS", LTS.ToString)
        allVars.Add("LPTS", LPTS.ToString)
        allVars.Add("LWT", LWT.ToString)
        allVars.Add("B", B.ToString)
        allVars.Add("H", H.ToString)
        allVars.Add("A", A.ToString)
        allVars.Add("D", D.ToString)
        allVars.Add("R", R.ToString)
        allVars.Add("LPWT", LPWT.ToString)
        allVars.Add("WT", WT.ToString)
        ' The flag held in TS_1 is stored under the key "TS", the same key the other Vars
        ' functions use.
        allVars.Add("TS", TS_1.ToString)
        allVars.Add("NWT", NWT.ToString)
        allVars.Add("FARBE1", FARBE1.ToString)
        allVars.Add("FARBE2", SK_Farbe.ToString)
        allVars.Add("VDIIND", ind)

        Return allVars

    End Function

    ''' <summary>
    ''' Uses the same indices and row reads as Vars_TZSilenzio, but derives values differently. E, F
    ''' and G copy H1, B1 and B0, and BZ and RZ are B3 and H3 reduced by 80. The keys WS and BS are
    ''' not produced here.
    ''' </summary>
    Private Function Vars_TZSilenzio_D(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrderCode) _
            As Dictionary(Of String, String)

        Dim SK_Farbe As Integer
        Dim C1 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "160")
        Dim C2 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "200")
        Dim C3 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "250")
        Dim C4 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "260")
        Dim C5 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "300")
        Dim C6 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "350")
        Dim C7 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "360")
        Dim C8 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "400")
        Dim C9 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "450")
        Dim C10 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "460")
        Dim C11 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "500")
        Dim C12 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "550")
        Dim C13 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "560")
        Dim C14 As Integer = VDIINDEX_TZSilenzio(V110, ordercode, "700")
        Dim ind = CopyIndexToString(C1, C2, C3, C4, C5, C6, C7, C8, C9, C10, C11, C12, C13, C14)

        Dim allVars = CopyIndexToDic(C1, C2, C3, C4, C5, C6, C7, C8, C9, C10, C11, C12, C13, C14)


        Dim L As Double = VdiRWert("700", C14, "730", 1, 4)
        Dim B3 As Double = VdiRWert("700", C14, "730", 1, 5)
        Dim H3 As Double = VdiRWert("700", C14, "730", 1, 6)
        Dim B0 As Double = VdiRWert("700", C14, "730", 1, 7)
        Dim B1 As Double = VdiRWert("700", C14, "730", 1, 8)
        Dim H0 As Double = VdiRWert("700", C14, "730", 1, 9)
        Dim H1 As Double = VdiRWert("700", C14, "730", 1, 10)
        Dim AZ As Double = VdiRWert("700", C14, "730", 1, 11)
        Dim LTS As Double = VdiRWert("700", C14, "730", 2, 4)

        Dim E As Double = H1
        Dim F As Double = B1
        Dim G As Double = B0
        ' For example, B3 = 500 and H3 = 400 give BZ = 420 and RZ = 320.
        Dim BZ As Double = B3 - 80
        Dim HZ As Double = H0
        Dim RZ As Double = H3 - 80


        Dim LWT As Double = VdiRWert("700", C14, "730", 3, 4)
        Dim B As Double = VdiRWert("700", C14, "730", 3, 5)
        Dim H As Double = VdiRWert("700", C14, "730", 3, 6)
        Dim A As Double = VdiRWert("700", C14, "730", 3, 7)
        Dim D As Double = 10
        Dim R As Double = 10.45

        Dim LPTS As Double = 0
        Dim LPWT As Double = 0
        Dim WT As Double = 0
        Dim TS_1 As Double = 0
        If C1 = 2 Then
            LPTS = L
            TS_1 = 1
        End If
        If C1 = 3 Then
            LPWT = L
            WT = 1
        End If
        ' Same C1 rules as the plain variant: C1 = 4 sets both flags and LPTS = L + LWT.
        If C1 = 4 Then
            LPWT = L
            LPTS = L + LWT
            WT = 1
            TS_1 = 1
        End If

        ' Same formula and rounding as in Vars_TZSilenzio. It depends only on H, so its place
        ' after the C1 branches does not matter.
        Dim NWT As Integer = Convert.ToInt32((H - (28713 / 1000)) / 42.426)

        Dim FARBE1 = C2

        allVars.Add("L", L.ToString)
        allVars.Add("B3", B3.ToString)
        allVars.Add("H3", H3.ToString)
        allVars.Add("B0", B0.ToString)
        allVars.Add("B1", B1.ToString)
        allVars.Add("H0", H0.ToString)
        allVars.Add("H1", H1.ToString)
        allVars.Add("E", E.ToString)
        allVars.Add("F", F.ToString)
        allVars.Add("G", G.ToString)
        allVars.Add("AZ", AZ.ToString)
        allVars.Add("BZ", BZ.ToString)
        allVars.Add("HZ", HZ.ToString)
        allVars.Add("RZ", RZ.ToString)
        allVars.Add("LTS", LTS.ToString)
        allVars.Add("LPTS", LPTS.ToString)
        allVars.Add("LWT", LWT.ToString)
        allVars.Add("B", B.ToString)
        allVars.Add("H", H.ToString)
        allVars.Add("A", A.ToString)
        allVars.Add("D", D.ToString)
        allVars.Add("R", R.ToString)
        allVars.Add("LPWT", LPWT.ToString)
        allVars.Add("WT", WT.ToString)
        allVars.Add("TS", TS_1.ToString)
        allVars.Add("NWT", NWT.ToString)
        allVars.Add("FARBE1", FARBE1.ToString)
        ' SK_Farbe keeps its default 0 here as well.
        allVars.Add("FARBE2", SK_Farbe.ToString)
        allVars.Add("VDIIND", ind)
        Return allVars

    End Function
    ''' <summary>
    ''' Takes its indices from VDIINDEX_TASilenzio and produces only the row-1 dimensions, LTS, the
    ''' derived E/F/G/BZ/HZ/RZ, TS, LPTS, the colours and VDIIND. No LWT, B, H, A, D, R, WT or NWT
    ''' keys exist for this variant.
    ''' </summary>
    Private Function Vars_TASilenzio_D(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrderCode) _
            As Dictionary(Of String, String)

        Dim SK_Farbe As Integer
        Dim C1 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "160")
        Dim C2 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "200")
        Dim C3 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "250")
        Dim C4 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "260")
        Dim C5 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "300")
        Dim C6 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "350")
        Dim C7 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "360")
        Dim C8 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "400")
        Dim C9 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "450")
        Dim C10 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "460")
        Dim C11 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "500")
        Dim C12 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "550")
        Dim C13 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "560")
        Dim C14 As Integer = VDIINDEX_TASilenzio(V110, ordercode, "700")
        Dim ind = CopyIndexToString(C1, C2, C3, C4, C5, C6, C7, C8, C9, C10, C11, C12, C13, C14)

        Dim allVars = CopyIndexToDic(C1, C2, C3, C4, C5, C6, C7, C8, C9, C10, C11, C12, C13, C14)


        Dim L As Double = VdiRWert("700", C14, "730", 1, 4)
        Dim B3 As Double = VdiRWert("700", C14, "730", 1, 5)
        Dim H3 As Double = VdiRWert("700", C14, "730", 1, 6)
        Dim B0 As Double = VdiRWert("700", C14, "730", 1, 7)
        Dim B1 As Double = VdiRWert("700", C14, "730", 1, 8)
        Dim H0 As Double = VdiRWert("700", C14, "730", 1, 9)
        Dim H1 As Double = VdiRWert("700", C14, "730", 1, 10)
        Dim AZ As Double = VdiRWert("700", C14, "730", 1, 11)
        Dim E As Double = H1
        Dim F As Double = B1
        Dim G As Double = B0
        ' Same derivation as Vars_TZSilenzio_D: 80 is subtracted from B3 and H3.
        Dim BZ As Double = B3 - 80
        Dim HZ As Double = H0
        Dim RZ As Double = H3 - 80
        'Wert
        Dim LTS As Double = VdiRWert("700", C14, "730", 2, 4)

        Dim TS As Double = 0
        Dim LPTS As Double = 0

        ' Only C1 = 2 is handled. For any other value, TS and LPTS stay 0 and are written as "0".
        If C1 = 2 Then
            LPTS = L
            TS = 1
        End If
        Dim FARBE1 = C2

        allVars.Add("TS", TS.ToString)
        allVars.Add("L", L.ToString)
        allVars.Add("B3", B3.ToString)
        allVars.Add("H3", H3.ToString)
        allVars.Add("B0", B0.ToString)
        allVars.Add("B1", B1.ToString)
        allVars.Add("H0", H0.ToString)
        allVars.Add("H1", H1.ToString)
        allVars.Add("AZ", AZ.ToString)
        allVars.Add("E", E.ToString)
        allVars.Add("F", F.ToString)
        allVars.Add("G", G.ToString)
        allVars.Add("BZ", BZ.ToString)
        allVars.Add("HZ", HZ.ToString)
        allVars.Add("RZ", RZ.ToString)
        allVars.Add("LTS", LTS.ToString)
        allVars.Add("LPTS", LPTS.ToString)
        allVars.Add("FARBE1", FARBE1.ToString)
        allVars.Add("FARBE2", SK_Farbe.ToString)
        allVars.Add("VDIIND", ind)

        Return allVars

    End Function


    ''' <summary>
    ''' Reads every index straight from the V800 row at ordercode.VDI800 by record-type key instead
    ''' of computing it, so there is no recursion and no part lookup. The parameter is already
    ''' IOrdercodeBase, so no cast is needed.
    ''' </summary>
    Private Function Vars_TVM(ByVal V110 As VDI100.VDI110, ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) _
           As Dictionary(Of String, String)

        ' Each line indexes V110.V800 with ordercode.VDI800 again. A VDI800 that selects no row
        ' fails here before any value is added.
        Dim C01 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        Dim C02 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim C03 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim C04 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim C05 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim C06 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim C07 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim C08 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim C09 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim C10 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim C11 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim C12 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim C13 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim C14 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim C15 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim C16 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)

        ' Only C01 to C14 go into the index string and dictionary, in the same record order the
        ' Silenzio functions use.
        Dim ind = CopyIndexToString(C01, C02, C03, C04, C05, C06, C07, C08, C09, C10, C11, C12, C13, C14)

        Dim allVars = CopyIndexToDic(C01, C02, C03, C04, C05, C06, C07, C08, C09, C10, C11, C12, C13, C14)

        Dim nunC As Integer = C02


        ' d comes from the three-argument VdiRWert overload, reading column 7 of record 700 itself
        ' rather than from sub-record "730".
        Dim d As Double = VdiRWert("700", C14, 7)
        ' Row 1 of "730" supplies twelve values in column order 4 to 15: l, b3, h3, l1, b, h, a,
        ' a1, c, c1, h1 and b1.
        Dim l As Double = VdiRWert("700", C14, "730", 1, 4)
        Dim b3 As Double = VdiRWert("700", C14, "730", 1, 5)
        Dim h3 As Double = VdiRWert("700", C14, "730", 1, 6)
        Dim l1 As Double = VdiRWert("700", C14, "730", 1, 7)
        Dim b As Double = VdiRWert("700", C14, "730", 1, 8)
        Dim h As Double = VdiRWert("700", C14, "730", 1, 9)
        Dim a As Double = VdiRWert("700", C14, "730", 1, 10)
        Dim a1 As Double = VdiRWert("700", C14, "730", 1, 11)
        Dim c As Double = VdiRWert("700", C14, "730", 1, 12)
        ' Visual Basic names are case-insensitive, so c1 is the same name as C1. The index locals
        ' are therefore named C01 to C16, and a new local named like an index would clash.
        Dim c1 As Double = VdiRWert("700", C14, "730", 1, 13)
        Dim h1 As Double = VdiRWert("700", C14, "730", 1, 14)
        Dim b1 As Double = VdiRWert("700", C14, "730", 1, 15)

        Dim lip As Double = 0
        ' LIP becomes "1" only when the record 350 index is 2, and "0" otherwise.
        If C06 = 2 Then
            lip = 1
        End If

        ' farbe1 is the record 200 index, the same source FARBE1 has in the Silenzio functions.
        Dim farbe1 = nunC
        ' Keys are upper case and must each be added once, because Add throws on a duplicate. The
        ' values use current-culture number formatting.
        allVars.Add("D", d.ToString)
        allVars.Add("L", l.ToString)
        allVars.Add("B3", b3.ToString)
        allVars.Add("H3", h3.ToString)
        allVars.Add("L1", l1.ToString)
        allVars.Add("B", b.ToString)
        allVars.Add("H", h.ToString)
        allVars.Add("A", a.ToString)
        allVars.Add("A1", a1.ToString)
        allVars.Add("C", c.ToString)
        allVars.Add("C1", c1.ToString)
        allVars.Add("H1", h1.ToString)
        allVars.Add("B1", b1.ToString)
        allVars.Add("LIP", lip.ToString)
        allVars.Add("FARBE1", farbe1.ToString)
        allVars.Add("VDIIND", ind)

        Return allVars

    End Function


End Class
