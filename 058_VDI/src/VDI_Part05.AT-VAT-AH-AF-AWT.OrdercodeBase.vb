' Turns an order code into record indices and a set of named variables for five product series.
' Each index function takes the order code and a record type such as "160" or "700" and returns an
' integer, with -1 meaning no match. Type 160 maps a hyphen piece of the code to a
' KomponenteErkannt value. Type 700 finds the V110.V700 entry whose DK equals a size key built
' from the code. Each Vars function runs its series' index function for fourteen record types in a
' fixed order and packs the results with CopyIndexToString and CopyIndexToDic. It then reads
' dimensions from V110 at the type 700 position, so that lookup must succeed before any dimension
' is read.
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions.VBLang

Partial Public Class VDI_Part05
    Inherits VDI

#Region "at"
    ''' <summary>
    ''' Type 160 picks a KomponenteErkannt value from the second hyphen piece of the Serie part.
    ''' Types 400 and 450 always give Arbeitsgang, 700 gives the Index of the V700 entry matching
    ''' the size key, and 710.01 always gives 1. Any other type gives -1.
    ''' </summary>
    Private Function VDIINDEX_AT(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim result As Integer = -1
        ' The split runs for every type, but only type 160 reads vars(1), and it needs at least
        ' two pieces. A Serie part with no hyphen throws IndexOutOfRangeException for that type
        ' only.
        Dim vars As String() = ordercode.Part(eOrderCodePart.Serie).Split("-")

        ' The body runs exactly once because Exit Do follows the Select unconditionally, so the
        ' loop adds no repetition.
        Do
            Select Case Satzart

                Case "160"
                    ' A second piece other than D, AG, DG or AS leaves the result at -1.
                    Select Case vars(1)
                        Case "D"
                            result = KomponenteErkannt.DrueckerManuel
                        Case "AG"
                            result = KomponenteErkannt.Arbeitsgang
                        Case "DG"
                            result = KomponenteErkannt.Durchgang_Phase
                        Case "AS"
                            result = KomponenteErkannt.AuftragsStatus
                    End Select
                ' These types have no branch body, so they return -1 just as an unknown type
                ' would.
                Case "200", "250", "260", "300", "350", "360", "460", "500", "550", "560"
                Case "400"
                    result = KomponenteErkannt.Arbeitsgang
                Case "450"
                    result = KomponenteErkannt.Arbeitsgang
                Case "700"
                    ' Rebuilds the size key with spaces around the x: a Size part of 30x40 gives
                    ' "30 x 40". Only the first two x pieces are used, so 30x40x50 also gives "30
                    ' x 40", and a part with no x throws.
                    Dim DK As String = $"{ordercode.Part(eOrderCodePart.Size).Split("x")(0)} x {ordercode.Part(eOrderCodePart.Size).Split("x")(1)}"
                    Dim V700_mm As VDI100.VDI700
                    ' The ?. makes a Nothing entry compare as not equal instead of throwing. Any
                    ' followed by First scans the list twice, and if several entries share the DK,
                    ' the first one wins.
                    If V110.V700.Any(Function(x) x?.DK = DK) Then
                        V700_mm = V110.V700.First(Function(x) x?.DK = DK)
                    Else
                        V700_mm = Nothing
                    End If
                    ' This Index is the position that the Vars functions later pass to V110 to
                    ' read the V730 dimension data.
                    If (IsNothing(V700_mm) = False) Then result = V700_mm.Index
                Case "710.01"
                    result = 1
            End Select

            Exit Do
        Loop

        Return result

    End Function
#End Region

#Region "vat"
    ''' <summary>
    ''' Returns Nothing when the size has no type 700 record. Otherwise returns the dictionary from
    ''' CopyIndexToDic plus L, H, B, FARBE1, FARBE2 and VDIIND.
    ''' </summary>
    Private Function Vars_VAT(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim pos160 = VDIINDEX_VAT(ordercode, "160")
        Dim pos200 = VDIINDEX_VAT(ordercode, "200")
        Dim pos250 = VDIINDEX_VAT(ordercode, "250")
        Dim pos260 = VDIINDEX_VAT(ordercode, "260")
        Dim pos300 = VDIINDEX_VAT(ordercode, "300")
        Dim pos350 = VDIINDEX_VAT(ordercode, "350")
        Dim pos360 = VDIINDEX_VAT(ordercode, "360")
        Dim pos400 = VDIINDEX_VAT(ordercode, "400")
        Dim pos450 = VDIINDEX_VAT(ordercode, "450")
        Dim pos460 = VDIINDEX_VAT(ordercode, "460")
        Dim pos500 = VDIINDEX_VAT(ordercode, "500")
        Dim pos550 = VDIINDEX_VAT(ordercode, "550")
        Dim pos560 = VDIINDEX_VAT(ordercode, "560")
        Dim pos700 = VDIINDEX_VAT(ordercode, "700")
        Dim str As String
        ' The string and the dictionary receive the indices in the same order, 160 through 700.
        ' The string is stored under VDIIND at the end.
        str = CopyIndexToString(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim mH As Double
        Dim mB As Double
        Dim mL As Double
        Dim walz1 As Integer
        Dim walz2 As Integer
        ' Dimensions come from the first V730 entry of the size record chosen for type 700. sArray
        ' items 3, 4 and 5 go to L, H and B. A size without a 700 record gives no variables.
        If pos700 = -1 Then Return Nothing
        mL = V110(pos700).V730(1).sArray(3)
        mH = V110(pos700).V730(1).sArray(4)
        mB = V110(pos700).V730(1).sArray(5)
        ' With VDIINDEX_VAT as shown, types 400 and 450 both yield Arbeitsgang, so FARBE1 and
        ' FARBE2 always carry the same number.
        walz1 = pos400
        walz2 = pos450

        ' Dictionary.Add throws ArgumentException if CopyIndexToDic has already put any of these
        ' keys into the dictionary.
        dic.Add("L", mL.ToString)
        dic.Add("H", mH.ToString)
        dic.Add("B", mB.ToString)
        dic.Add("FARBE1", walz1.ToString)
        dic.Add("FARBE2", walz2.ToString)
        dic.Add("VDIIND", str)
        Return dic
    End Function

    ''' <summary>
    ''' Works like VDIINDEX_AT, except that type 160 reads the second hyphen piece of the First part
    ''' and type 700 takes its size from the Second part. With no 710.01 case, that type gives -1.
    ''' </summary>
    Private Function VDIINDEX_VAT(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim result As Integer = -1
        Dim vars As String() = ordercode.Part(eOrderCodePart.First).Split("-")

        Do
            Select Case Satzart

                Case "160"
                    ' A First part of "X-AG" splits to {X, AG}, so vars(1) is "AG" and the result
                    ' is Arbeitsgang.
                    Select Case vars(1)
                        Case "AS"
                            result = KomponenteErkannt.AuftragsStatus
                        Case "D"
                            result = KomponenteErkannt.DrueckerManuel
                        Case "AG"
                            result = KomponenteErkannt.Arbeitsgang
                        Case "DG"
                            result = KomponenteErkannt.Durchgang_Phase
                    End Select
                Case "200", "250", "260", "300", "350", "360", "460", "500", "550", "560"
                Case "400"
                    result = KomponenteErkannt.Arbeitsgang
                Case "450"
                    result = KomponenteErkannt.Arbeitsgang
                Case "700"
                    Dim DK As String = $"{ordercode.Part(eOrderCodePart.Second).Split("x")(0)} x {ordercode.Part(eOrderCodePart.Second).Split("x")(1)}"
                    Dim V700_mm As VDI100.VDI700
                    ' x.DK is read without ?., so every entry in V700 must be non-Nothing for this
                    ' lookup.
                    If V110.V700.Any(Function(x) x.DK = DK) Then
                        V700_mm = V110.V700.First(Function(x) x.DK = DK)
                    Else
                        V700_mm = Nothing
                    End If
                    If (IsNothing(V700_mm) = False) Then result = V700_mm.Index
            End Select

            Exit Do
        Loop

        Return result

    End Function
#End Region

#Region "AH"
    ''' <summary>
    ''' Runs the same steps as Vars_VAT, with every index coming from VDIINDEX_AH, and adds the same
    ''' six keys.
    ''' </summary>
    Private Function Vars_AH(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim pos160 = VDIINDEX_AH(ordercode, "160")
        Dim pos200 = VDIINDEX_AH(ordercode, "200")
        Dim pos250 = VDIINDEX_AH(ordercode, "250")
        Dim pos260 = VDIINDEX_AH(ordercode, "260")
        Dim pos300 = VDIINDEX_AH(ordercode, "300")
        Dim pos350 = VDIINDEX_AH(ordercode, "350")
        Dim pos360 = VDIINDEX_AH(ordercode, "360")
        Dim pos400 = VDIINDEX_AH(ordercode, "400")
        Dim pos450 = VDIINDEX_AH(ordercode, "450")
        Dim pos460 = VDIINDEX_AH(ordercode, "460")
        Dim pos500 = VDIINDEX_AH(ordercode, "500")
        Dim pos550 = VDIINDEX_AH(ordercode, "550")
        Dim pos560 = VDIINDEX_AH(ordercode, "560")
        Dim pos700 = VDIINDEX_AH(ordercode, "700")
        Dim str As String
        str = CopyIndexToString(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim mH As Double
        Dim mB As Double
        Dim mL As Double
        Dim walz1 As Integer
        Dim walz2 As Integer
        ' This check comes after all fourteen lookups and both copies, so those run even when
        ' Nothing is returned.
        If pos700 = -1 Then Return Nothing
        mL = V110(pos700).V730(1).sArray(3)
        mH = V110(pos700).V730(1).sArray(4)
        mB = V110(pos700).V730(1).sArray(5)
        walz1 = pos400
        walz2 = pos450

        dic.Add("L", mL.ToString)
        dic.Add("H", mH.ToString)
        dic.Add("B", mB.ToString)
        dic.Add("FARBE1", walz1.ToString)
        dic.Add("FARBE2", walz2.ToString)
        dic.Add("VDIIND", str)
        Return dic
    End Function

    ''' <summary>
    ''' Type 160 reads the third hyphen piece, vars(2), of the First part. For example "X-Y-AG"
    ''' gives Arbeitsgang, while a part with fewer than three pieces throws for that type.
    ''' </summary>
    Private Function VDIINDEX_AH(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim result As Integer = -1
        Dim vars As String() = ordercode.Part(eOrderCodePart.First).Split("-")

        Do
            Select Case Satzart

                Case "160"
                    Select Case vars(2)
                        Case "AS"
                            result = KomponenteErkannt.AuftragsStatus
                        Case "D"
                            result = KomponenteErkannt.DrueckerManuel
                        Case "AG"
                            result = KomponenteErkannt.Arbeitsgang
                        Case "DG"
                            result = KomponenteErkannt.Durchgang_Phase
                    End Select
                Case "200", "250", "260", "300", "350", "360", "460", "500", "550", "560"
                Case "400"
                    result = KomponenteErkannt.Arbeitsgang
                Case "450"
                    result = KomponenteErkannt.Arbeitsgang
                Case "700"
                    Dim variante As String = String.Empty
                    Select Case ordercode.Serie
                        Case "AH"
                            If ordercode.Part(eOrderCodePart.Third) = "0" Then
                                variante = "28"
                            End If
                            If ordercode.Part(eOrderCodePart.Third) = "A1" Then
                                variante = "28"
                            End If
                            If ordercode.Part(eOrderCodePart.Third) = "B1" Then
                                variante = "20"
                            End If
                    End Select

                    ' The size key is built the same way as in the AT lookup: a Second part of
                    ' 20x30 gives "20 x 30".
                    Dim DK As String = $"{ordercode.Part(eOrderCodePart.Second).Split("x")(0)} x {ordercode.Part(eOrderCodePart.Second).Split("x")(1)}"
                    Dim V700_mm As VDI100.VDI700
                    If V110.V700.Any(Function(x) x.DK = DK) Then
                        V700_mm = V110.V700.First(Function(x) x.DK = DK)
                    Else
                        V700_mm = Nothing
                    End If

                    ' With no matching size entry, the result stays -1, and Vars_AH then returns
                    ' Nothing.
                    If (IsNothing(V700_mm) = False) Then
                        result = V700_mm.Index
                    End If

            End Select
            Exit Do

        Loop
        Return result

    End Function
#End Region

#Region "AF"
    ''' <summary>
    ''' Follows the flow of Vars_VAT using VDIINDEX_AF, but reads only length and height, so the
    ''' dictionary gets no B entry.
    ''' </summary>
    Private Function Vars_AF(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim pos160 = VDIINDEX_AF(ordercode, "160")
        Dim pos200 = VDIINDEX_AF(ordercode, "200")
        Dim pos250 = VDIINDEX_AF(ordercode, "250")
        Dim pos260 = VDIINDEX_AF(ordercode, "260")
        Dim pos300 = VDIINDEX_AF(ordercode, "300")
        Dim pos350 = VDIINDEX_AF(ordercode, "350")
        Dim pos360 = VDIINDEX_AF(ordercode, "360")
        Dim pos400 = VDIINDEX_AF(ordercode, "400")
        Dim pos450 = VDIINDEX_AF(ordercode, "450")
        Dim pos460 = VDIINDEX_AF(ordercode, "460")
        Dim pos500 = VDIINDEX_AF(ordercode, "500")
        Dim pos550 = VDIINDEX_AF(ordercode, "550")
        Dim pos560 = VDIINDEX_AF(ordercode, "560")
        Dim pos700 = VDIINDEX_AF(ordercode, "700")
        Dim str As String
        str = CopyIndexToString(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim mH As Double
        Dim mL As Double
        Dim walz1 As Integer
        Dim walz2 As Integer
        ' A size with no type 700 record returns Nothing before V110 is indexed.
        If pos700 = -1 Then Return Nothing
        mL = V110(pos700).V730(1).sArray(3)
        mH = V110(pos700).V730(1).sArray(4)
        walz1 = pos400
        walz2 = pos450

        dic.Add("L", mL.ToString)
        dic.Add("H", mH.ToString)
        dic.Add("FARBE1", walz1.ToString)
        dic.Add("FARBE2", walz2.ToString)
        dic.Add("VDIIND", str)
        Return dic
    End Function

    ''' <summary>
    ''' Type 160 reads vars(2) as the AH lookup does but recognises only D, AG and DG, so an AS
    ''' piece leaves -1.
    ''' </summary>
    Private Function VDIINDEX_AF(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer

        Dim result As Integer = -1
        Dim vars As String() = ordercode.Part(eOrderCodePart.First).Split("-")

        Do
            Select Case Satzart

                Case "160"
                    Select Case vars(2)
                        Case "D"
                            result = KomponenteErkannt.DrueckerManuel
                        Case "AG"
                            result = KomponenteErkannt.Arbeitsgang
                        Case "DG"
                            result = KomponenteErkannt.Durchgang_Phase
                    End Select
                Case "200", "250", "260", "300", "350", "360", "460", "500", "550", "560"
                Case "400"
                    result = KomponenteErkannt.Arbeitsgang
                Case "450"
                    result = KomponenteErkannt.Arbeitsgang
                Case "700"
                    ' The size key comes from the Second part. The first V700 entry with an equal
                    ' DK supplies the Index.
                    Dim DK As String = $"{ordercode.Part(eOrderCodePart.Second).Split("x")(0)} x {ordercode.Part(eOrderCodePart.Second).Split("x")(1)}"
                    Dim V700_mm As VDI100.VDI700
                    If V110.V700.Any(Function(x) x.DK = DK) Then
                        V700_mm = V110.V700.First(Function(x) x.DK = DK)
                    Else
                        V700_mm = Nothing
                    End If
                    If (IsNothing(V700_mm) = False) Then
                        result = V700_mm.Index
                    End If
            End Select

            Exit Do
        Loop

        Return result

    End Function
#End Region

#Region "AWT"
    ''' <summary>
    ''' Uses VDIINDEX_AWT for the indices and, like Vars_AF, adds only L and H. Unlike the other
    ''' Vars functions it never returns Nothing, so pos700 must be a valid position in V110 when
    ''' this is called.
    ''' </summary>
    Private Function Vars_AWT(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim pos160 = VDIINDEX_AWT(ordercode, "160")
        Dim pos200 = VDIINDEX_AWT(ordercode, "200")
        Dim pos250 = VDIINDEX_AWT(ordercode, "250")
        Dim pos260 = VDIINDEX_AWT(ordercode, "260")
        Dim pos300 = VDIINDEX_AWT(ordercode, "300")
        Dim pos350 = VDIINDEX_AWT(ordercode, "350")
        Dim pos360 = VDIINDEX_AWT(ordercode, "360")
        Dim pos400 = VDIINDEX_AWT(ordercode, "400")
        Dim pos450 = VDIINDEX_AWT(ordercode, "450")
        Dim pos460 = VDIINDEX_AWT(ordercode, "460")
        Dim pos500 = VDIINDEX_AWT(ordercode, "500")
        Dim pos550 = VDIINDEX_AWT(ordercode, "550")
        Dim pos560 = VDIINDEX_AWT(ordercode, "560")
        Dim pos700 = VDIINDEX_AWT(ordercode, "700")
        Dim str As String
        str = CopyIndexToString(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(pos160, pos200, pos250, pos260, pos300, pos350, pos360, pos400, pos450, pos460, pos500, pos550, pos560, pos700)
        Dim mH As Double
        Dim mL As Double
        Dim walz1 As Integer
        Dim walz2 As Integer
        ' L and H come from sArray items 3 and 4 of the first V730 entry, the same items the other
        ' series read.
        mL = V110(pos700).V730(1).sArray(3)
        mH = V110(pos700).V730(1).sArray(4)
        walz1 = pos400
        walz2 = pos450

        dic.Add("L", mL.ToString)
        dic.Add("H", mH.ToString)
        dic.Add("FARBE1", walz1.ToString)
        dic.Add("FARBE2", walz2.ToString)
        ' VDIIND holds the CopyIndexToString result, the same form the other series store.
        dic.Add("VDIIND", str)
        Return dic
    End Function
#End Region
End Class
