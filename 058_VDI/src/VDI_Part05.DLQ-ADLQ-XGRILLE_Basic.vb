' Turns an order code into a dictionary of named values for three product families: DLQ, ADLQ and
' X-GRILLE Basic. For each family, a resolver function maps the order code's options to a record
' index for each record type, from "160" to "700". CopyIndexToString and CopyIndexToDic then turn
' those indexes into the text and the dictionary that are returned. DLQ and ADLQ look up their
' size record in V110.V700 and read division and labelling counts from that record in V110.
' X-GRILLE reads length and height through VdiRWert and VdiIWert, then derives a web flag and a
' RAL colour. The indexes must be resolved before anything is read from V110, because the "700"
' index chooses the record.
Option Explicit On
Option Strict On
Imports Tools
Imports VDI100
Imports VDI30
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enums
Imports CYSADEX.Data.Model
Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Builds the DLQ variables, or returns Nothing when the size record cannot be found.
    ''' </summary>
    Private Function Vars_DLQ(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim K, COL1, COL2, D, H, _160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700, B, Q1, Q2 As Integer
        Dim VDIIND_TEXT As String
        Dim VDIINDEX As Dictionary(Of String, String)
        ' Record types that VDIINDEX_DLQ has no rule for come back as -1 and are passed on
        ' unchanged.
        _160 = VDIINDEX_DLQ(ordercode, "160")
        _200 = VDIINDEX_DLQ(ordercode, "200")
        _250 = VDIINDEX_DLQ(ordercode, "250")
        _260 = VDIINDEX_DLQ(ordercode, "260")
        _300 = VDIINDEX_DLQ(ordercode, "300")
        _350 = VDIINDEX_DLQ(ordercode, "350")
        _360 = VDIINDEX_DLQ(ordercode, "360")
        _400 = VDIINDEX_DLQ(ordercode, "400")
        _450 = VDIINDEX_DLQ(ordercode, "450")
        _460 = VDIINDEX_DLQ(ordercode, "460")
        _500 = VDIINDEX_DLQ(ordercode, "500")
        _550 = VDIINDEX_DLQ(ordercode, "550")
        _560 = VDIINDEX_DLQ(ordercode, "560")
        _700 = VDIINDEX_DLQ(ordercode, "700")
        ' A size that no 700 record matches gives no variables.
        If _700 = -1 Then Return Nothing
        ' These six counts come from positions 3 to 8 of sArray in the V730 entry at index 1 of
        ' the chosen 700 record. CInt throws InvalidCastException when a field is not numeric
        ' text.
        D = CInt(V110(_700).V730(1).sArray(3))     'VERTIELUNG Halbfeld
        H = CInt(V110(_700).V730(1).sArray(4))     'VERTIELUNG Feld
        K = CInt(V110(_700).V730(1).sArray(5))     'VERTIELUNG Kreis
        Q1 = CInt(V110(_700).V730(1).sArray(6))    'QUERTEILUNG links/PBM
        Q2 = CInt(V110(_700).V730(1).sArray(7))    'QUERTEILUNG rechts
        B = CInt(V110(_700).V730(1).sArray(8))     'BESCHRIFTUNG
        If _450 = 1 Then COL2 = 10

        ' VDIINDEX_DLQ always returns 1 for "400" and 2 for "450", so FARBE1 and FARBE2 are
        ' written as "1" and "2".
        COL1 = _400
        COL2 = _450
        VDIIND_TEXT = CopyIndexToString(_160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700)
        VDIINDEX = CopyIndexToDic(_160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700)
        ' Dictionary.Add throws ArgumentException if CopyIndexToDic has already produced any of
        ' these keys.
        VDIINDEX.Add("B", B.ToString)
        VDIINDEX.Add("D", D.ToString)
        VDIINDEX.Add("H", H.ToString)
        VDIINDEX.Add("K", K.ToString)
        VDIINDEX.Add("Q1", Q1.ToString)
        VDIINDEX.Add("Q2", Q2.ToString)
        VDIINDEX.Add("FARBE1", COL1.ToString)
        VDIINDEX.Add("FARBE2", COL2.ToString)
        ' VDIIND carries the text form of the same fourteen indexes that built the dictionary.
        VDIINDEX.Add("VDIIND", VDIIND_TEXT)
        Return VDIINDEX

    End Function

    ''' <summary>
    ''' Returns the record index for one record type (Satzart) of a DLQ order code, or -1 when the
    ''' type has no rule or no match. Types 160, 250, 360, 460, 500, 550 and 560 always give -1.
    ''' </summary>
    Private Function VDIINDEX_DLQ(ordercode As IOrderCode, Satzart As String) As Integer
        Dim Index As Integer = -1


        Select Case Satzart
            Case "160"
            Case "200"
                ' Part 01 option 03 chooses the variant. For example, "AR" gives 2 and "ZH" or
                ' "AH" give 5, while "AK", "X" or any other value leave -1.
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Index = 1
                    Case "AR"
                        Index = 2
                    Case "AG"
                        Index = 3
                    Case "C"
                        Index = 4
                    Case "ZH", "AH"
                        Index = 5
                End Select
            Case "250"
            Case "260"
                ' Only "A" and "AK" give 5 here; every other variant stays -1.
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Index = 5
                    Case "AK"
                        Index = 5
                End Select
            Case "300"
                ' The basic variants share index 1, and "ZH" and "AH" give 2.
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Index = 1
                    Case "AR"
                        Index = 1
                    Case "AG"
                        Index = 1
                    Case "C"
                        Index = 1
                    Case "ZH", "AH"
                        Index = 2
                End Select
                ' "AK" is checked after the Select and also gets 2, so "AK" resolves for "300"
                ' even though it has no case above. Unlisted variants such as "X" stay -1.
                If ordercode.GetPart("01").GetOption("03").CurrentPresentation.Equals("AK") Then Index = 2
            Case "350"
                ' This type reads option 04 instead, and it never returns -1: "M" gives 2 and any
                ' other value gives 1.
                Select Case ordercode.GetPart("01").GetOption("04").CurrentPresentation
                    Case "M"
                        Index = 2
                    Case Else
                        Index = 1
                End Select
            Case "360"
            Case "400"
                Index = 1
            Case "450"
                Index = 2
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' Builds the key of the size record from the variant and the size in part 02
                ' option 01.
                Dim Suchtext As New Vss250
                Dim Vss700 As VDI700
                ' S10 has to be set first, because the "{1}" replacement below reads it.
                Suchtext.S10 = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                Suchtext.S20 = "DLQ-{0} /{1}"
                ' "{0}" becomes "_-AK" for "AK" and "_-FLEXTRO" for "X", and it is removed for
                ' every other variant. For example, variant "AK" with size "600" gives "DLQ-_-AK
                ' /600", and "A" gives "DLQ- /600".
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "AR"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "AG"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "C"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "ZH"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "AK"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "_-AK")
                    Case "X"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "_-FLEXTRO")
                    Case Else
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                End Select
                Suchtext.S20 = Suchtext.S20.Replace("{1}", Suchtext.S10)


                ' The predicate V700_12 decides which record matches. No match leaves -1, and
                ' SingleOrDefault throws InvalidOperationException when more than one record
                ' matches.
                Vss700 = V110.V700.SingleOrDefault(AddressOf Suchtext.V700_12)
                If Vss700 IsNot Nothing Then Index = Vss700.Index
        End Select
        Return Index
    End Function
    ''' <summary>
    ''' Same steps as Vars_DLQ, but the indexes come from VDIINDEX_ADLQ. It also returns Nothing
    ''' when no size record is found.
    ''' </summary>
    Private Function Vars_ADLQ(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim K, COL1, COL2, D, H, _160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700, B, Q1, Q2 As Integer
        Dim VDIIND_TEXT As String
        Dim VDIINDEX As Dictionary(Of String, String)
        _160 = VDIINDEX_ADLQ(ordercode, "160")
        _200 = VDIINDEX_ADLQ(ordercode, "200")
        _250 = VDIINDEX_ADLQ(ordercode, "250")
        _260 = VDIINDEX_ADLQ(ordercode, "260")
        _300 = VDIINDEX_ADLQ(ordercode, "300")
        _350 = VDIINDEX_ADLQ(ordercode, "350")
        _360 = VDIINDEX_ADLQ(ordercode, "360")
        _400 = VDIINDEX_ADLQ(ordercode, "400")
        _450 = VDIINDEX_ADLQ(ordercode, "450")
        _460 = VDIINDEX_ADLQ(ordercode, "460")
        _500 = VDIINDEX_ADLQ(ordercode, "500")
        _550 = VDIINDEX_ADLQ(ordercode, "550")
        _560 = VDIINDEX_ADLQ(ordercode, "560")
        _700 = VDIINDEX_ADLQ(ordercode, "700")
        ' A size that no 700 record matches gives no variables.
        If _700 = -1 Then Return Nothing
        ' Same six counts from positions 3 to 8 of the chosen record's V730 entry at index 1. A
        ' non-numeric field makes CInt throw.
        D = CInt(V110(_700).V730(1).sArray(3))     'VERTIELUNG Halbfeld
        H = CInt(V110(_700).V730(1).sArray(4))     'VERTIELUNG Feld
        K = CInt(V110(_700).V730(1).sArray(5))     'VERTIELUNG Kreis
        Q1 = CInt(V110(_700).V730(1).sArray(6))    'QUERTEILUNG links/PBM
        Q2 = CInt(V110(_700).V730(1).sArray(7))    'QUERTEILUNG rechts
        B = CInt(V110(_700).V730(1).sArray(8))     'BESCHRIFTUNG
        If _450 = 1 Then COL2 = 10

        COL1 = _400
        COL2 = _450
        VDIIND_TEXT = CopyIndexToString(_160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700)
        VDIINDEX = CopyIndexToDic(_160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700)
        VDIINDEX.Add("B", B.ToString)
        VDIINDEX.Add("D", D.ToString)
        VDIINDEX.Add("H", H.ToString)
        VDIINDEX.Add("K", K.ToString)
        VDIINDEX.Add("Q1", Q1.ToString)
        VDIINDEX.Add("Q2", Q2.ToString)
        VDIINDEX.Add("FARBE1", COL1.ToString)
        VDIINDEX.Add("FARBE2", COL2.ToString)
        VDIINDEX.Add("VDIIND", VDIIND_TEXT)
        Return VDIINDEX

    End Function

    ''' <summary>
    ''' Uses the same option mapping as VDIINDEX_DLQ for every type except "700", whose key and
    ''' predicate are specific to ADLQ.
    ''' </summary>
    Private Function VDIINDEX_ADLQ(ordercode As IOrderCode, Satzart As String) As Integer
        Dim Index As Integer = -1


        Select Case Satzart
            Case "160"
            Case "200"
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Index = 1
                    Case "AR"
                        Index = 2
                    Case "AG"
                        Index = 3
                    Case "C"
                        Index = 4
                    Case "ZH", "AH"
                        Index = 5
                End Select
            Case "250"
            Case "260"
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Index = 5
                    Case "AK"
                        Index = 5
                End Select
            Case "300"
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Index = 1
                    Case "AR"
                        Index = 1
                    Case "AG"
                        Index = 1
                    Case "C"
                        Index = 1
                    Case "ZH", "AH"
                        Index = 2
                End Select
                If ordercode.GetPart("01").GetOption("03").CurrentPresentation.Equals("AK") Then Index = 2
            Case "350"
                Select Case ordercode.GetPart("01").GetOption("04").CurrentPresentation
                    Case "M"
                        Index = 2
                    Case Else
                        Index = 1
                End Select
            Case "360"
            Case "400"
                Index = 1
            Case "450"
                Index = 2
            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' The search uses Vss251 and the predicate V700_16 instead of Vss250 and V700_12.
                Dim Suchtext As New Vss251
                Dim Vss700 As VDI700
                Suchtext.S10 = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                Suchtext.S20 = "ADLQ-{0} /{1}"
                ' Same "{0}" rule as DLQ. For example, variant "X" with size "800" gives
                ' "ADLQ-_-FLEXTRO /800".
                Select Case ordercode.GetPart("01").GetOption("03").CurrentPresentation
                    Case "A"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "AR"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "AG"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "C"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "ZH"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                    Case "AK"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "_-AK")
                    Case "X"
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "_-FLEXTRO")
                    Case Else
                        Suchtext.S20 = Suchtext.S20.Replace("{0}", "")
                End Select
                Suchtext.S20 = Suchtext.S20.Replace("{1}", Suchtext.S10)


                ' No match leaves -1, so Vars_ADLQ returns Nothing. More than one match makes
                ' SingleOrDefault throw.
                Vss700 = V110.V700.SingleOrDefault(AddressOf Suchtext.V700_16)
                If Vss700 IsNot Nothing Then Index = Vss700.Index
        End Select
        Return Index
    End Function


    ''' <summary>
    ''' Builds the X-GRILLE Basic variables: the record indexes, length, height, a web flag and a
    ''' RAL colour code.
    ''' </summary>
    Private Function Vars_X_GRILLE_Basik(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim _160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700 As Integer
        Dim L, H As Double

        Dim VDIIND_TEXT As String
        Dim VDIINDEX As Dictionary(Of String, String)
        Dim STEG As Double
        Dim FARBE_RAL1 As Integer
        Dim FARBE_RAL1_Liste As List(Of Integer)

        ' _500, _550 and _560 are not resolved, so they keep the Integer default 0 in the index
        ' text and dictionary.
        _160 = INDEX_XGRILLE_Basic(ordercode, "160")
        _200 = INDEX_XGRILLE_Basic(ordercode, "200")
        _250 = INDEX_XGRILLE_Basic(ordercode, "250")
        _260 = INDEX_XGRILLE_Basic(ordercode, "260")
        _300 = INDEX_XGRILLE_Basic(ordercode, "300")
        _350 = INDEX_XGRILLE_Basic(ordercode, "350")
        _360 = INDEX_XGRILLE_Basic(ordercode, "360")
        _400 = INDEX_XGRILLE_Basic(ordercode, "400")
        _450 = INDEX_XGRILLE_Basic(ordercode, "450")
        _460 = INDEX_XGRILLE_Basic(ordercode, "460")
        _700 = INDEX_XGRILLE_Basic(ordercode, "700")


        VDIIND_TEXT = CopyIndexToString(_160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700)
        VDIINDEX = CopyIndexToDic(_160, _200, _250, _260, _300, _350, _360, _400, _450, _460, _500, _550, _560, _700)

        ' Length is read as a real value from field 5 of the 700 record, and height as an integer
        ' value from field 7.
        L = VdiRWert("700", _700, 5)  'LAENGE
        H = VdiIWert("700", _700, 7)  'HOEHE
        STEG = 0
        ' STEG becomes 1 only when the length is strictly above 625. For example, L = 700 gives 1,
        ' while L = 625 gives 0.
        If L > 625 Then STEG = 1

        'RAL Farbe
        FARBE_RAL1_Liste = New List(Of Integer)(21)
        ' Holds 22 colour codes, looked up by the 450 index as a 1-based position.
        FARBE_RAL1_Liste.AddRange({103, 239, 249, 263, 294, 295, 296, 298, 299, 301, 303, 112, 139, 151, 173, 183, 185, 206, 238, 265, 275, 297})
        ' An index of 1 for "400" overrides the list and forces 301.
        If _400 = 1 Then
            FARBE_RAL1 = 301 'Karton
        Else
            ' A 450 index of 0 is treated as the first entry. For example, 1 gives 103 and 3 gives
            ' 249. A negative index or one above 22 makes the list indexer throw
            ' ArgumentOutOfRangeException.
            If _450 = 0 Then _450 = 1
            FARBE_RAL1 = FARBE_RAL1_Liste(_450 - 1)
        End If


        ' Double.ToString uses the current culture, so the decimal separator in L and H depends on
        ' the machine's settings.
        VDIINDEX.Add("L", L.ToString)
        VDIINDEX.Add("H", H.ToString)
        VDIINDEX.Add("STEG", STEG.ToString)
        VDIINDEX.Add("FARBERAL1", FARBE_RAL1.ToString)
        VDIINDEX.Add("VDIIND", VDIIND_TEXT)

        Return VDIINDEX

    End Function


End Class
