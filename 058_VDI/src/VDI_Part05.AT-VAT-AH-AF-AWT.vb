' Turns an order code into the dictionary of named variables for each of several product kinds.
' Each Vars_ method calls its matching VDIINDEX_ method once per record type, from 160 through
' 700, to get one index per type. It passes those indexes to CopyIndexToString and CopyIndexToDic,
' then reads the format dimensions from the V110 entry chosen by the 700 index and adds them to
' the dictionary. VDIINDEX_AT follows the same pattern and also maps record type 710.01 to 1.
Imports VDI.VDI100
Imports VDI.ExtensionMethods
Imports VDI.VDI200
Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Maps one record type to an index for this product kind; only 160, 400, 450, 700 and 710.01
    ''' get a value of their own.
    ''' </summary>
    Private Function VDIINDEX_AT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim result As Integer = -1
        ' The cases listed with no body, and any record type not listed, leave result at its
        ' starting value of -1.
        Select Case recordType
            Case "160"
                Dim option06 = ordercode.GetPart("07").GetOption("06")
                ' Picks the first V160 record whose first Lemma equals option 06 of part 07. If
                ' nothing matches, the result is -1 and no exception is raised, unlike the 700
                ' lookup.
                Dim vdi120 = V110.V160.FirstOrDefault(Function(v) v.Lemma(0) = option06)

                If vdi120 Is Nothing = False Then
                    result = vdi120.Index
                Else
                    result = -1
                End If
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                 ' Record types 400 and 450 always give the fixed index 10, whatever the order
                 ' code holds.
                 result = 10
            Case "450"
                result = 10
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' Every lowercase x is padded with spaces so the text matches the spaced form in
                ' V700, e.g. "210x297" becomes "210 x 297".
                Dim sPresentation As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                Dim record700 = V110.V700.FirstOrDefault(Function(o) o.Presentation(0) = sPresentation)
                If record700 IsNot Nothing Then
                    result = record700.Index
                Else
                    ' A format with no matching V700 record is rejected here, so the caller never
                    ' gets -1 for type 700.
                    Throw New NotSupportedException
                End If

            Case "710.01"
                ' 710.01 is handled only in this variant; VDIINDEX_VAT returns -1 for it.
                result = 1
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Builds the variable set for VAT, with length, height and breadth read from the chosen format
    ''' record.
    ''' </summary>
    Private Function Vars_VAT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        ' Each record type is resolved separately. If the 700 lookup throws, the whole method
        ' fails before any dictionary is built.
        Dim i160 As Integer = VDIINDEX_VAT(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_VAT(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_VAT(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_VAT(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_VAT(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_VAT(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_VAT(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_VAT(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_VAT(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_VAT(ordercode, "460")
        Dim i500 As Integer = VDIINDEX_VAT(ordercode, "500")
        Dim i550 As Integer = VDIINDEX_VAT(ordercode, "550")
        Dim i560 As Integer = VDIINDEX_VAT(ordercode, "560")
        Dim i700 As Integer = VDIINDEX_VAT(ordercode, "700")

        ' Both helpers get the same fifteen values in the same order, ending with a literal 0, so
        ' the VDIIND string and the per-index entries stay in line.
        Dim delimitedIndexes = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        VariableList = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        ' Slots 3, 4 and 5 of the sArray in V730(1) hold L, H and B in that order.
        Const sArrIndex As Integer = 3

        Dim l As Double
        Dim h As Double
        Dim b As Double
        ' i700 is always the Index of a record found in V110.V700, because the 700 case throws
        ' instead of returning -1.
        l = V110(i700).V730(1).sArray(sArrIndex)
        h = V110(i700).V730(1).sArray(sArrIndex + 1)
        b = V110(i700).V730(1).sArray(sArrIndex + 2)

        ' Both colour values come from the 400 and 450 lookups, so they are always 10.
        Dim Farbe1 As Integer = i400
        Dim Farbe2 As Integer = i450

        ' Dictionary.Add throws if CopyIndexToDic already put one of these keys in the dictionary.
        ' Double.ToString follows the current culture, so 2.5 can come out as "2,5".
        VariableList.Add("L", l.ToString)
        VariableList.Add("H", h.ToString)
        VariableList.Add("B", b.ToString)
        VariableList.Add("FARBE1", Farbe1.ToString)
        VariableList.Add("FARBE2", Farbe2.ToString)
        VariableList.Add("VDIIND", delimitedIndexes)

        Return VariableList
    End Function
    ''' <summary>
    ''' Same mapping as VDIINDEX_AT except that 710.01 has no case and so gives -1.
    ''' </summary>
    Private Function VDIINDEX_VAT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim result As Integer = -1
        Select Case recordType
            Case "160"
                Dim option06 = ordercode.GetPart("07").GetOption("06")
                Dim vdi120 = V110.V160.FirstOrDefault(Function(v) v.Lemma(0) = option06)

                If vdi120 Is Nothing = False Then
                    result = vdi120.Index
                Else
                    result = -1
                End If
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                result = 10
            Case "450"
                result = 10
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                Dim sPresentation As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                Dim record700 = V110.V700.FirstOrDefault(Function(o) o.Presentation(0) = sPresentation)
                If record700 IsNot Nothing Then
                    result = record700.Index
                Else
                    Throw New NotSupportedException
                End If

        End Select
        Return result
    End Function
    ''' <summary>
    ''' Same steps as Vars_VAT, but the indexes come from VDIINDEX_AH, which adds a signature check
    ''' to the 700 lookup.
    ''' </summary>
    Private Function Vars_AH(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim i160 As Integer = VDIINDEX_AH(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_AH(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_AH(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_AH(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_AH(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_AH(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_AH(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_AH(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_AH(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_AH(ordercode, "460")
        Dim i500 As Integer = VDIINDEX_AH(ordercode, "500")
        Dim i550 As Integer = VDIINDEX_AH(ordercode, "550")
        Dim i560 As Integer = VDIINDEX_AH(ordercode, "560")
        Dim i700 As Integer = VDIINDEX_AH(ordercode, "700")

        Dim delimitedIndexes = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        VariableList = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        Const sArrIndex As Integer = 3

        Dim l As Double
        Dim h As Double
        Dim b As Double
        l = V110(i700).V730(1).sArray(sArrIndex)
        h = V110(i700).V730(1).sArray(sArrIndex + 1)
        b = V110(i700).V730(1).sArray(sArrIndex + 2)

        Dim Farbe1 As Integer = i400
        Dim Farbe2 As Integer = i450

        VariableList.Add("L", l.ToString)
        VariableList.Add("H", h.ToString)
        VariableList.Add("B", b.ToString)
        VariableList.Add("FARBE1", Farbe1.ToString)
        VariableList.Add("FARBE2", Farbe2.ToString)
        VariableList.Add("VDIIND", delimitedIndexes)

        Return VariableList
    End Function
    ''' <summary>
    ''' Like VDIINDEX_VAT, except that type 700 first checks the signature of option 01 in part 10.
    ''' </summary>
    Private Function VDIINDEX_AH(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim result As Integer = -1
        Select Case recordType
            Case "160"
                Dim option06 = ordercode.GetPart("07").GetOption("06")
                Dim vdi120 = V110.V160.FirstOrDefault(Function(v) v.Lemma(0) = option06)

                If vdi120 Is Nothing = False Then
                    result = vdi120.Index
                Else
                    result = -1
                End If
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                result = 10
            Case "450"
                result = 10
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                Dim sPresentation As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                'get the thickness
                Dim option01 = ordercode.GetPart("10").GetOption("01")
                ' Signature keys "none" and "A1" both give "28", and "B1" gives "20"; the value is
                ' held only in this local.
                Dim signatureDistance As String
                ' This check runs before the V700 lookup, so an order with an unknown signature
                ' key fails even when its format exists.
                Select Case option01.CurrentSignature.SignaturKey
                    Case "none"
                        signatureDistance = "28"
                    Case "A1"
                        signatureDistance = "28"
                    Case "B1"
                        signatureDistance = "20"
                    Case Else
                        ' Any signature key other than none, A1 or B1 makes the 700 lookup throw.
                        Throw New NotSupportedException
                End Select

                Dim record700 = V110.V700.FirstOrDefault(Function(o) o.Presentation(0) = sPresentation)
                If record700 IsNot Nothing Then
                    result = record700.Index
                Else
                    Throw New NotSupportedException
                End If
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Builds the AF variable set. Only L and H are taken from slots 3 and 4; slot 5 is not read,
    ''' so there is no B entry.
    ''' </summary>
    Private Function Vars_AF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim i160 As Integer = VDIINDEX_AF(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_AF(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_AF(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_AF(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_AF(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_AF(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_AF(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_AF(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_AF(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_AF(ordercode, "460")
        Dim i500 As Integer = VDIINDEX_AF(ordercode, "500")
        Dim i550 As Integer = VDIINDEX_AF(ordercode, "550")
        Dim i560 As Integer = VDIINDEX_AF(ordercode, "560")
        Dim i700 As Integer = VDIINDEX_AF(ordercode, "700")

        Dim delimitedIndexes = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        VariableList = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        Const sArrIndex As Integer = 3

        Dim l As Double
        Dim h As Double
        ' Valid because VDIINDEX_AF throws rather than returning -1 when the 700 format has no
        ' V700 record.
        l = V110(i700).V730(1).sArray(sArrIndex)
        h = V110(i700).V730(1).sArray(sArrIndex + 1)

        Dim Farbe1 As Integer = i400
        Dim Farbe2 As Integer = i450

        VariableList.Add("L", l.ToString)
        VariableList.Add("H", h.ToString)
        VariableList.Add("FARBE1", Farbe1.ToString)
        VariableList.Add("FARBE2", Farbe2.ToString)
        VariableList.Add("VDIIND", delimitedIndexes)

        Return VariableList
    End Function
    ''' <summary>
    ''' Same mapping as VDIINDEX_VAT. The 160 lookup falls back to -1, while the 700 lookup throws
    ''' when the padded format has no match.
    ''' </summary>
    Private Function VDIINDEX_AF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim result As Integer = -1
        Select Case recordType
            Case "160"
                ' Papierfarben Standard
                Dim option06 = ordercode.GetPart("07").GetOption("06")
                Dim vdi120 = V110.V160.FirstOrDefault(Function(v) v.Lemma(0) = option06)

                If vdi120 Is Nothing = False Then
                    result = vdi120.Index
                Else
                    result = -1
                End If
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                ' Farben der Akzente- Eckfarbe
                result = 10
            Case "450"
                ' Farben des Akzente- Zwischenfarbe
                result = 10
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' Format/ Breite x Hoehe
                Dim sPresentation As String = ordercode.GetPart("09").CurrentPresentation.Replace("x", " x ")
                Dim record700 = V110.V700.FirstOrDefault(Function(o) o.Presentation(0) = sPresentation)
                If record700 IsNot Nothing Then
                    result = record700.Index
                Else
                    Throw New NotSupportedException
                End If
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Builds the AWT variable set the same way as Vars_AF. The indexes come from VDIINDEX_AWT, and
    ''' only L, H, the two colours and VDIIND are added on top of the copied indexes.
    ''' </summary>
    Private Function Vars_AWT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim i160 As Integer = VDIINDEX_AWT(ordercode, "160")
        Dim i200 As Integer = VDIINDEX_AWT(ordercode, "200")
        Dim i250 As Integer = VDIINDEX_AWT(ordercode, "250")
        Dim i260 As Integer = VDIINDEX_AWT(ordercode, "260")
        Dim i300 As Integer = VDIINDEX_AWT(ordercode, "300")
        Dim i350 As Integer = VDIINDEX_AWT(ordercode, "350")
        Dim i360 As Integer = VDIINDEX_AWT(ordercode, "360")
        Dim i400 As Integer = VDIINDEX_AWT(ordercode, "400")
        Dim i450 As Integer = VDIINDEX_AWT(ordercode, "450")
        Dim i460 As Integer = VDIINDEX_AWT(ordercode, "460")
        Dim i500 As Integer = VDIINDEX_AWT(ordercode, "500")
        Dim i550 As Integer = VDIINDEX_AWT(ordercode, "550")
        Dim i560 As Integer = VDIINDEX_AWT(ordercode, "560")
        Dim i700 As Integer = VDIINDEX_AWT(ordercode, "700")

        ' The trailing 0 fills the last of the fifteen positions, as in the other Vars_ methods.
        Dim delimitedIndexes = CopyIndexToString(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        VariableList = CopyIndexToDic(i160, i200, i250, i260, i300, i350, i360, i400, i450, i460, i500, i550, i560, i700, 0)
        Const sArrIndex As Integer = 3

        Dim l As Double
        Dim h As Double
        ' L and H come from slots 3 and 4 of V730(1) for the V110 entry at i700.
        l = V110(i700).V730(1).sArray(sArrIndex)
        h = V110(i700).V730(1).sArray(sArrIndex + 1)

        Dim Farbe1 As Integer = i400
        Dim Farbe2 As Integer = i450

        ' Add throws if CopyIndexToDic already holds any of these keys, so the key names must stay
        ' different from whatever that helper writes.
        VariableList.Add("L", l.ToString)
        VariableList.Add("H", h.ToString)
        VariableList.Add("FARBE1", Farbe1.ToString)
        VariableList.Add("FARBE2", Farbe2.ToString)
        VariableList.Add("VDIIND", delimitedIndexes)

        Return VariableList
    End Function
End Class
