' Translates an order code into numeric indexes for a fixed set of record types (the Satzart
' strings "160" to "760"), then turns those indexes into a dictionary of named dimension and
' display variables. The order code comes in one of two forms: a new form read through
' GetPart/GetOption presentations, or a legacy form read from its string parts. The "700" index is
' the position of the matching size entry in V110.V700. The Vars functions use it to read
' dimension fields from that entry's 730 records. Each Vars function starts from the dictionary
' CopyIndexToDic builds from the indexes and adds its computed values to it. An index of -1 marks
' a record type that could not be determined.
Imports CYSADEX.Core
Imports CYSADEX.Core.CrossPlatform
Imports VDI.VDI100
Imports CYSADEX
Imports CYSADEX.Period
Imports CYSADEX.Core.Extensions
Imports CYSADEX.ProductGroup
Imports CYSADEX.Business.Product
Imports CommonServiceLocator
Imports CYSADEX.Business.Product.ProductSelection
Imports Tools
Imports CYSADEX.Data.Products
Imports Tools.Model
Imports Tools.OrderCode
Imports CYSADEX.Core.CrossPlatform.Math
Imports CYSADEX.Core.CrossPlatform.Misc
Imports CYSADEX.ProductGroup.Interfaces
Imports CYSADEX.Core.CrossPlatform.Application
Imports CYSADEX.Data.Products.Interface
Imports CYSADEX.Data.Products.Enums
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDI_Part05
    Inherits VDI

#Region "Boxen DUK/F"
    ''' <summary>
    ''' Returns the index for one record type, or -1 when the type is not handled; only "200" (fixed
    ''' 1) and "700" produce values, every other listed type keeps -1.
    ''' </summary>
    Private Function VDIINDEX_DUKF(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim Rueckgabe As Integer = -1
        Dim newOrdercode As IOrderCode = Nothing
        ' newOrdercode is set only for new-style codes, and the cast requires such codes to be
        ' OrdercodeAdapter instances; the GetPart calls below depend on it.
        If ordercode.IsNewOrderCode Then
            newOrdercode = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode
        End If

        Select Case Satzart
            Case "160"
                'Anbauart Seite TJN 
            Case "200"
                Rueckgabe = 1 'Größe
            Case "250"
                'Lufteinlaßrichtung Seite
            Case "260"
                'Aufstellung Seite
            Case "300"
                'Drehrichtung Antrieb
            Case "350"
                'Abzweigstellung Seite
            Case "360"
                'Anzahl Abzweige
            Case "400"
                'Stutzengröße 1. Abzweig
            Case "450"
                'Stutzengröße 2. Abzweig
            Case "460"
                'Stutzengröße 3. Abzweig
            Case "500"
                'Stutzenlage 1. Abzweig
            Case "550"
                'Einbauart Laufrad
            Case "560"
                'Ausblasart Seite
            Case "700"
                Dim bn2 As New bn2
                If ordercode.IsNewOrderCode Then
                    ' New codes carry the size in part "02", option "01"; legacy codes use the
                    ' second string part as is, without the "x" splitting done in VDIINDEX_DUKV.
                    bn2.sSize = newOrdercode.GetPart("02").GetOption("01").CurrentPresentation
                Else
                    bn2.sSize = $"{ordercode.Part(1)}"
                End If

                ' bn2 serves as the predicate over the V700 entries once sSize is set; the first
                ' accepted entry supplies Index, and no match leaves -1.
                Dim Info1 = V110.V700.FirstOrDefault(New Func(Of VDI100.VDI700, Boolean)(AddressOf bn2.bN2))
                If Not (VBLang.IsNothing(Info1)) Then
                    Rueckgabe = Info1.Index
                End If
        End Select

        Return Rueckgabe
    End Function

    ''' <summary>
    ''' Gathers the indexes of all record types, then reads dimensions from the size entry chosen by
    ''' Idx700. A 0 goes to both copy helpers in the last slot, where Vars_TJN passes Idx760.
    ''' </summary>
    Private Function Vars_DUKV(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Idx160 = VDIINDEX_DUKV(ordercode, "160")
        Dim Idx200 = VDIINDEX_DUKV(ordercode, "200") 'Größe
        Dim Idx250 = VDIINDEX_DUKV(ordercode, "250")
        Dim Idx260 = VDIINDEX_DUKV(ordercode, "260")
        Dim Idx300 = VDIINDEX_DUKV(ordercode, "300")
        Dim Idx350 = VDIINDEX_DUKV(ordercode, "350")
        Dim Idx360 = VDIINDEX_DUKV(ordercode, "360")
        Dim Idx400 = VDIINDEX_DUKV(ordercode, "400")
        Dim Idx450 = VDIINDEX_DUKV(ordercode, "450")
        Dim Idx460 = VDIINDEX_DUKV(ordercode, "460")
        Dim Idx500 = VDIINDEX_DUKV(ordercode, "500")
        Dim Idx550 = VDIINDEX_DUKV(ordercode, "550")
        Dim Idx560 = VDIINDEX_DUKV(ordercode, "560")
        Dim Idx700 = VDIINDEX_DUKV(ordercode, "700")

        ' The combined index string is added at the end under "VDIIND", next to the single values
        ' that CopyIndexToDic puts in the dictionary.
        Dim VDIIND = CopyIndexToString(Idx160, Idx200, Idx250, Idx260, Idx300, Idx350, Idx360, Idx400, Idx450, Idx460, Idx500, Idx550, Idx560, Idx700, 0)

        Dim ModVariables = CopyIndexToDic(Idx160, Idx200, Idx250, Idx260, Idx300, Idx350, Idx360, Idx400, Idx450, Idx460, Idx500, Idx550, Idx560, Idx700, 0)

        ' R takes the branch size picked by Idx360, which is 0 to 6. Index 0 gives 0, which is
        ' returned when the drive direction is not 4. Index 3 gives 315. A branch size that is not
        ' listed (-1) gives no variables.
        Dim R = 0
        Dim DN, D3, D4, D5, E, F, K, L1, L, L2, H As Double

        'darzustellende Werte:
        If Idx360 = -1 Then Return Nothing
        R = New Integer() {0, 200, 250, 315, 500, 630, 800}(Idx360)
        ' DN comes from field 8 of the size entry itself; the rest come from row 1 of its 730
        ' records, where fields 3 to 10 give D3, D4, D5, E, F, K, L2 and L.
        DN = V110.V700.Item(Idx700).sArray(8)
        D3 = CDbl(V110.V700.Item(Idx700).V730(1).sArray(3))
        ' CInt rounds to a whole number, halves going to the even neighbour, so D4, D5 and the
        ' fields after them lose any fraction; only D3 keeps its decimals.
        D4 = CInt(V110.V700.Item(Idx700).V730(1).sArray(4))
        D5 = CInt(V110.V700.Item(Idx700).V730(1).sArray(5))
        E = CDbl(CInt(V110.V700.Item(Idx700).V730(1).sArray(6)))
        F = CDbl(CInt(V110.V700.Item(Idx700).V730(1).sArray(7)))
        K = CDbl(CInt(V110.V700.Item(Idx700).V730(1).sArray(8)))
        L2 = CDbl(CInt(V110.V700.Item(Idx700).V730(1).sArray(9)))
        L1 = L2
        L = CDbl(CInt(V110.V700.Item(Idx700).V730(1).sArray(10)))
        ' H is the rise of a circular arc of radius 0.85·D5 over a chord of length D5; for D5 =
        ' 200 it is 170 - sqrt(170² - 100²) = 170 - 137.48 ≈ 32.52.
        H = (D5 * 0.85 - Math.Sqrt((D5 * 0.85) ^ 2 - (D5 / 2) ^ 2))

        Dim B1 = False
        ' Idx160 is above 1 whenever the code carries one of the suffixes E1 to E6; the length L
        ' is then fixed at 365 and B1 records this.
        If Idx160 > 1 Then
            L = 365
            B1 = True
        End If

        ' VDIINDEX_DUKV returns 10 for both "400" and "450", so both colour values are 10 here.
        Dim FARBE1 = CInt(Idx400)
        Dim FARBE2 = CInt(Idx450)

        ' Dictionary.Add throws on a key already present, so none of these names may also be
        ' produced by CopyIndexToDic.
        ModVariables.Add("R", R.ToString)
        ModVariables.Add("DN", DN.ToString)
        ModVariables.Add("D3", D3.ToString)
        ModVariables.Add("D4", D4.ToString)
        ModVariables.Add("D5", D5.ToString)
        ModVariables.Add("E", E.ToString)
        ModVariables.Add("F", F.ToString)
        ModVariables.Add("K", K.ToString)
        ModVariables.Add("L2", L2.ToString)
        ' Key "L" receives L1, which equals L2, while key "L3" receives L, which is 365 when B1 is
        ' True.
        ModVariables.Add("L", L1.ToString)
        ModVariables.Add("L3", L.ToString)
        ' Double.ToString uses the current culture, so the decimal separator in these values
        ' depends on it.
        ModVariables.Add("H", H.ToString)
        ModVariables.Add("B1", B1.ToString)
        ModVariables.Add("FARBE1", FARBE1.ToString)
        ModVariables.Add("FARBE2", FARBE2.ToString)
        ModVariables.Add("VDIIND", VDIIND)
        Return ModVariables
    End Function

    ''' <summary>
    ''' Maps one record type to a 1-based index: -1 means not determined, and 0 for "360" means no
    ''' value to show. Many branches return directly, so the final Return only serves types that
    ''' fall through.
    ''' </summary>
    Private Function VDIINDEX_DUKV(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer
        Dim Rueckgabe As Integer = -1
        Dim newOrdercode As IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            newOrdercode = DirectCast(ordercode, OrdercodeAdapter).NewOrdercode
        End If

        Select Case Satzart
            Case "160"
                ' For new codes an unknown presentation throws NotSupportedException, while legacy
                ' codes fall back to 1. For example, "E3" gives 4.
                If ordercode.IsNewOrderCode Then
                    Select Case newOrdercode.GetPart("01").GetOption("03").CurrentPresentation
                        Case ""
                            Return 1
                        Case "E1"
                            Return 2
                        Case "E2"
                            Return 3
                        Case "E3"
                            Return 4
                        Case "E4"
                            Return 5
                        Case "E5"
                            Return 6
                        Case "E6"
                            Return 7
                        Case Else
                            Throw New NotSupportedException()
                    End Select
                Else
                    Rueckgabe = 1
                    ' The suffixes exclude each other, so at most one check matches; a first part
                    ' without an E suffix keeps 1.
                    If ordercode.Part(0).EndsWith("E1") Then
                        Rueckgabe = 2
                    End If
                    If ordercode.Part(0).EndsWith("E2") Then
                        Rueckgabe = 3
                    End If
                    If ordercode.Part(0).EndsWith("E3") Then
                        Rueckgabe = 4
                    End If
                    If ordercode.Part(0).EndsWith("E4") Then
                        Rueckgabe = 5
                    End If
                    If ordercode.Part(0).EndsWith("E5") Then
                        Rueckgabe = 6
                    End If
                    If ordercode.Part(0).EndsWith("E6") Then
                        Rueckgabe = 7
                    End If
                End If
            Case "200"
                Rueckgabe = 1
            Case "250"
                'Lufteinlaßrichtung Seite
            Case "260"
                'Aufstellung Seite
            Case "300"
                If ordercode.IsNewOrderCode Then
                    ' Part "01", option "01": empty gives 1, "K" gives 2, "A" gives 3, "R" gives
                    ' 4.
                    Select Case newOrdercode.GetPart("01").GetOption("01").CurrentPresentation
                        Case ""
                            Return 1
                        Case "K"
                            Return 2
                        Case "A"
                            Return 3
                        Case "R"
                            Return 4
                        Case Else
                            Throw New NotSupportedException()
                    End Select
                Else
                    ' Select Case True takes the first true case, so "-K" wins over "-A" and "-R"
                    ' when a legacy part contains several of them.
                    Select Case True
                        Case ordercode.Part(0).Contains("-K")
                            Rueckgabe = 2
                        Case ordercode.Part(0).Contains("-A")
                            Rueckgabe = 3
                        Case ordercode.Part(0).Contains("-R")
                            Rueckgabe = 4
                        Case Else
                            Rueckgabe = 1
                    End Select
                End If
            Case "350"
                'Abzweigstellung Seite
            Case "360"
                ' The recursive call reads the drive direction again; only index 4 ("R" or "-R")
                ' leads to a branch size, and anything else returns 0.
                If VDIINDEX_DUKV(ordercode, "300") = 4 Then
                    If ordercode.IsNewOrderCode Then
                        Select Case newOrdercode.GetPart("02").GetOption("02").CurrentPresentation
                            Case "200"
                                Return 1
                            Case "250"
                                Return 2
                            Case "315"
                                Return 3
                            Case "500"
                                Return 4
                            Case "630"
                                Return 5
                            Case "800"
                                Return 6
                            Case Else
                                Throw New NotSupportedException()
                        End Select
                    Else
                        ' The legacy form is "<size>x<branch>", so "400x315" splits into "400" and
                        ' "315" and gives 3. Any other piece count or an unlisted branch falls
                        ' through to -1, which makes Vars_DUKV return Nothing.
                        Dim Temp1 = ordercode.Part(1).Split("x")
                        If Temp1.Length = 2 Then
                            Select Case Temp1(1)
                                Case "200"
                                    Return 1
                                Case "250"
                                    Return 2
                                Case "315"
                                    Return 3
                                Case "500"
                                    Return 4
                                Case "630"
                                    Return 5
                                Case "800"
                                    Return 6
                            End Select
                        End If
                    End If
                Else
                    Return 0 'Keinen Wert anzeigen
                End If
            Case "400"
                ' Types "400" and "450" always return 10, whatever the order code holds.
                Return 10
            Case "450"
                Return 10
            Case "460"
                'Stutzengröße 3. Abzweig
            Case "500"
                'Stutzenlage 1. Abzweig
            Case "550"
                'Einbauart Laufrad
            Case "560"
                'Ausblasart Seite

            Case "700"

                Dim bn2 As New bn2
                ' sSize starts empty, so a legacy size with more than one "x" reaches the lookup
                ' with an empty string.
                bn2.sSize = String.Empty
                If ordercode.IsNewOrderCode Then
                    bn2.sSize = newOrdercode.GetPart("02").GetOption("01").CurrentPresentation
                Else
                    'ordercode.part(1) --> Größe
                    Dim Temp1 = ordercode.Part(1).Split("x")
                    ' "400x315" gives sSize "400", the same size part whose branch the "360" case
                    ' reads.
                    Select Case Temp1.Length
                        Case 1
                            bn2.sSize = $"{ordercode.Part(1)}"
                        Case 2
                            bn2.sSize = $"{Temp1(0)}"
                    End Select
                End If

                ' No matching entry leaves Rueckgabe at -1.
                Dim Info1 = V110.V700.FirstOrDefault(New Func(Of VDI100.VDI700, Boolean)(AddressOf bn2.bN2))
                If Not (VBLang.IsNothing(Info1)) Then
                    Rueckgabe = Info1.Index
                End If
            Case "760"
                'Plankling
        End Select

        Return Rueckgabe
    End Function
#End Region

#Region "Tischlampe"
    ''' <summary>
    ''' Follows the Vars_DUKV pattern with VDIINDEX_TJN, passing Idx760 to CopyIndexToDic. Each
    ''' dimension comes through VdiRWert from the record "700" entry at Idx700, from row 1 of its
    ''' "730" records, fields 4 to 20 in order.
    ''' </summary>
    Private Function Vars_TJN(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim Idx160 = VDIINDEX_TJN(ordercode, "160")
        Dim Idx200 = VDIINDEX_TJN(ordercode, "200")
        Dim Idx250 = VDIINDEX_TJN(ordercode, "250")
        Dim Idx260 = VDIINDEX_TJN(ordercode, "260")
        Dim Idx300 = VDIINDEX_TJN(ordercode, "300")
        Dim Idx350 = VDIINDEX_TJN(ordercode, "350")
        Dim Idx360 = VDIINDEX_TJN(ordercode, "360")
        Dim Idx400 = VDIINDEX_TJN(ordercode, "400")
        Dim Idx450 = VDIINDEX_TJN(ordercode, "450")
        Dim Idx460 = VDIINDEX_TJN(ordercode, "460")
        Dim Idx500 = VDIINDEX_TJN(ordercode, "500")
        Dim Idx550 = VDIINDEX_TJN(ordercode, "550")
        Dim Idx560 = VDIINDEX_TJN(ordercode, "560")
        Dim Idx700 = VDIINDEX_TJN(ordercode, "700")
        Dim Idx760 = VDIINDEX_TJN(ordercode, "760")


        Dim ModVariables = CopyIndexToDic(Idx160, Idx200, Idx250, Idx260, Idx300, Idx350, Idx360, Idx400, Idx450, Idx460, Idx500, Idx550, Idx560, Idx700, Idx760)

        Dim NW As Double = VdiRWert("700", Idx700, "730", 1, 4)
        Dim D As Double = VdiRWert("700", Idx700, "730", 1, 5)
        Dim D1 As Double = VdiRWert("700", Idx700, "730", 1, 6)
        Dim D2 As Double = VdiRWert("700", Idx700, "730", 1, 7)
        Dim D4 As Double = VdiRWert("700", Idx700, "730", 1, 8)
        Dim L1 As Double = VdiRWert("700", Idx700, "730", 1, 9)
        Dim L2 As Double = VdiRWert("700", Idx700, "730", 1, 10)
        Dim L As Double = VdiRWert("700", Idx700, "730", 1, 11)
        Dim H As Double = VdiRWert("700", Idx700, "730", 1, 12)
        Dim L3 As Double = VdiRWert("700", Idx700, "730", 1, 13)
        Dim L4 As Double = VdiRWert("700", Idx700, "730", 1, 14)
        Dim L5 As Double = VdiRWert("700", Idx700, "730", 1, 15)
        Dim D5 As Double = VdiRWert("700", Idx700, "730", 1, 16)
        Dim DR As Double = VdiRWert("700", Idx700, "730", 1, 17)
        Dim MO As Double = VdiRWert("700", Idx700, "730", 1, 18)
        Dim L6 As Double = VdiRWert("700", Idx700, "730", 1, 19)
        Dim L7 As Double = VdiRWert("700", Idx700, "730", 1, 20)

        ' DR becomes a 0/1 flag that is 1 only when Idx760 is 2, whatever field 17 held.
        DR = 0
        If Idx760 = 2 Then DR = 1

        MO = 0
        ' MO is 1 for Idx160 values 2, 3 and 4 and 0 otherwise, including -1.
        If Idx160 = 2 Or Idx160 = 3 Or Idx160 = 4 Then MO = 1

        Dim FARBE1 As Double
        ' Any Idx400 up to 2, including -1 for an undetermined type, gives colour 2; higher
        ' indexes give 3.
        If Idx400 <= 2 Then
            FARBE1 = 2
        Else
            FARBE1 = 3
        End If

        ' As in Vars_DUKV, Add throws if CopyIndexToDic already produced one of these keys.
        ModVariables.Add("NW", NW.ToString)
        ModVariables.Add("D", D.ToString)
        ModVariables.Add("D1", D1.ToString)
        ModVariables.Add("D2", D2.ToString)
        ModVariables.Add("D4", D4.ToString)
        ModVariables.Add("D5", D5.ToString)
        ModVariables.Add("H", H.ToString)
        ModVariables.Add("L", L.ToString)
        ModVariables.Add("L1", L1.ToString)
        ModVariables.Add("L2", L2.ToString)
        ModVariables.Add("L3", L3.ToString)
        ModVariables.Add("L4", L4.ToString)
        ModVariables.Add("L5", L5.ToString)
        ModVariables.Add("L6", L6.ToString)
        ModVariables.Add("L7", L7.ToString)
        ModVariables.Add("DR", DR.ToString)
        ModVariables.Add("MO", MO.ToString)
        ModVariables.Add("FARBE1", FARBE1.ToString)
        Return ModVariables
    End Function
#End Region

End Class
