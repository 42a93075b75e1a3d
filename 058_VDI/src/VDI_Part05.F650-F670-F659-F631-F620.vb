' Maps product order codes of the series F650, F670, F659, F631 and F620 to record indices inside
' a VDI110 data set, and builds name/value variable tables from those records. Each VDIINDEX_
' function takes a record type (Satzart) such as "200", "700" or "710.01" and returns the index
' chosen from parts of the order code, or -1 when that record type has no value. The Vars_
' functions call these lookups in a fixed order. They read numeric fields from the chosen
' 700-level records, derive dimensions from them, and return everything as strings keyed by short
' variable names.
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.CrossPlatform

Partial Public Class VDI_Part05
    Inherits VDI

#Region "F650"

    ''' <summary>
    ''' Returns the F650 index for one record type, or -1 when the type has no values or no matching
    ''' record exists. The "710.01" case depends on the "700" case, because it searches within the
    ''' record that "700" found.
    ''' </summary>
    Private Function VDIINDEX_F650(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim res As Integer = -1

        ' The loop runs exactly once and serves as a block that Exit Do can leave early, so a
        ' failed lookup falls through to Return with res still -1.
        Do
            Select Case Satzart
                Case "160"
                    ' Only the intermediate-thread codes "0" and "D" give an index (1 and 2). Any
                    ' other code leaves -1.
                    Select Case ordercode.Part(eOrderCodePart.Op_Zwischengewinde)
                        Case "0"
                            res = 1
                        Case "D"
                            res = 2
                        Case Else
                            ' Keine Werte
                    End Select

                Case "200"
                    ' The index is the code's position in this list, so an empty mirror part gives
                    ' 0, "S" gives 2, "L" gives 7, and an unlisted code gives -1.
                    res = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.Op_Spiegel))

                Case "250", "260"
                    ' Keine Werte

                Case "300"
                    res = Array.IndexOf({"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.Op_Ein_Austritt))

                Case "350", "360"
                    ' Keine Werte

                Case "400"
                    res = 2

                Case "450"
                    res = 2

                Case "460"
                    ' Keine Werte

                Case "700"
                    ' Record 700 is found by its SABEZ label, built from the series prefix and the
                    ' material code. For example, material "X" is looked up as "F650-X".
                    Dim S = String.Format("F650-{0}", ordercode.Part(eOrderCodePart.Op_Material))
                    Dim V700 As VDI100.VDI700 = Nothing

                    ' When several 700 records share the label, the first one in the sequence
                    ' wins.
                    If V110.V700.Any(Function(p) p.SABEZ = S) Then
                        V700 = V110.V700.First(Function(p) p.SABEZ = S)
                    End If

                    If VBLang.IsNothing(V700) Then Exit Do

                    res = V700.Index

                Case "710.01"
                    ' Recurses to find the 700 record first. Its V71001 sub-records are then
                    ' searched, so a missing 700 record ends the lookup with -1.
                    Dim Runner As Integer = VDIINDEX_F650(V110, ordercode, "700")
                    If Runner < 0 Then Exit Do
                    Dim V71001 As VDI100.VDI71001 = Nothing
                    ' The inlet/outlet code's position in the list (empty gives 0, "1" through "9"
                    ' give 1 to 6) is passed with the six S4 values to VBLang.Choose to pick the
                    ' sub-record key.
                    Dim D4 As String = CStr(VBLang.Choose(Array.IndexOf({"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.Op_Ein_Austritt)), {"123", "148", "158", "198", "248", "298"}))

                    ' The first V71001 entry of the chosen 700 record whose S4 equals that key
                    ' supplies the index.
                    If V110(Runner).V71001.Any(Function(p) p.S4 = D4) Then
                        V71001 = V110(Runner).V71001.First(Function(p) p.S4 = D4)
                    End If

                    If VBLang.IsNothing(V71001) Then Exit Do

                    res = V71001.Index

                Case Else

            End Select

        Loop While False

        Return res
    End Function

#End Region

#Region "F670"

    ''' <summary>
    ''' Same scheme as the F650 lookup. Here "710.01" is fixed at 1, no thread index exists for
    ''' "160", and record 700 is keyed by the mirror code.
    ''' </summary>
    Private Function VDIINDEX_F670(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case Satzart
                Case "160"

                Case "200"
                    res = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.Op_Spiegel))

                Case "250", "260"
                    ' Keine Werte

                Case "300", "350", "360"
                    ' Keine Werte

                Case "400"
                    res = 2

                Case "450"
                    res = 2

                Case "460"
                    ' Keine Werte

                Case "700"
                    ' The label is the order code's series, a dash and the mirror code, so it
                    ' differs for each series and mirror variant.
                    Dim S = String.Format("{0}-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.Op_Spiegel))
                    Dim V700 As VDI100.VDI700 = Nothing

                    If V110.V700.Any(Function(p) p.SABEZ = S) Then
                        V700 = V110.V700.First(Function(p) p.SABEZ = S)
                    End If

                    If VBLang.IsNothing(V700) Then Exit Do

                    res = V700.Index

                Case "710.01"
                    ' A constant index that does not depend on the 700 record.
                    res = 1

                Case Else

            End Select

        Loop While False

        Return res
    End Function

#End Region

#Region "F659"

    ''' <summary>
    ''' Same scheme as the F670 lookup, except that record 700 is keyed by series and material code
    ''' instead of the mirror code.
    ''' </summary>
    Private Function VDIINDEX_F659(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case Satzart
                Case "160"

                Case "200"
                    res = Array.IndexOf({"", "A", "S", "D", "V", "M", "G", "L"}, ordercode.Part(eOrderCodePart.Op_Spiegel))

                Case "250", "260"
                    ' Keine Werte

                Case "300", "350", "360"
                    ' Keine Werte

                Case "400"
                    res = 2

                Case "450"
                    res = 2

                Case "460"
                    ' Keine Werte

                Case "700"
                    Dim S = String.Format("{0}-{1}", ordercode.Serie, ordercode.Part(eOrderCodePart.Op_Material))
                    Dim V700 As VDI100.VDI700 = Nothing

                    If V110.V700.Any(Function(p) p.SABEZ = S) Then
                        V700 = V110.V700.First(Function(p) p.SABEZ = S)
                    End If

                    If VBLang.IsNothing(V700) Then Exit Do

                    res = V700.Index

                Case "710.01"
                    res = 1

                Case Else

            End Select

        Loop While False

        Return res
    End Function

#End Region

#Region "F631"

    ''' <summary>
    ''' Builds the F631 variable table. It returns Nothing, not an empty dictionary, when the width
    ''' matches no 700 record or one beyond the overhang table.
    ''' </summary>
    Private Function Vars_F631(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)
        Dim IS01 As Integer()

        Dim I16 As Integer
        Dim I20 As Integer
        Dim I25 As Integer
        Dim I26 As Integer
        Dim I30 As Integer
        Dim I35 As Integer
        Dim I36 As Integer
        Dim I40 As Integer
        Dim I45 As Integer
        Dim I46 As Integer
        Dim I50 As Integer
        Dim I55 As Integer
        Dim I56 As Integer

        Dim KMa As Integer
        Dim KMn As Integer
        Dim D71001 As Double
        Dim L71001 As Double
        Dim J730 As Double
        Dim B730 As Double
        Dim M730 As Double
        Dim D730 As Double
        Dim VDIIND As String
        Dim L1 As Integer
        Dim L2 As Integer
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer

        ' The overhang (L1) is picked by the record-700 index. A width without record 700, or
        ' with an index past this table, gives no variables.
        IS01 = {0, 7, 26, 45}

        KMa = VDIINDEX_F631(V110, ordercode, "700")
        ' This check comes before any V110(KMa) access, so the indexing below only ever sees 0 to
        ' 3.
        If KMa < 0 OrElse KMa >= IS01.Length Then Return Nothing
        ' For F631 this lookup always yields 1, so the second V71001 sub-record of the chosen 700
        ' record is read.
        KMn = VDIINDEX_F631(V110, ordercode, "710.01")
        ' These calls run their lookups but their results are discarded.
        VDIINDEX_F631(V110, ordercode, "720")
        VDIINDEX_F631(V110, ordercode, "760")
        VDIINDEX_F631(V110, ordercode, "760.01")

        ' Fields come from the sub-record's sArray by position. Field 2 is the length, field 4 is
        ' the J value and field 16 is the diameter.
        L71001 = CInt(V110(KMa).V71001(KMn).sArray(2))
        J730 = CDbl(V110(KMa).V71001(KMn).sArray(4))

        D71001 = CDbl(V110(KMa).V71001(KMn).sArray(16))
        ' Example: a diameter field of 100 gives DN 102.
        D730 = D71001 + 2 'Innendurchmesser

        L1 = IS01(KMa) 'Ausladung
        L2 = 39 'Einschraubtiefe

        ' Example: a length of 600 gives M 549.
        M730 = L71001 - 51
        B730 = 549

        I40 = VDIINDEX_F631(V110, ordercode, "400")
        I45 = VDIINDEX_F631(V110, ordercode, "450")

        FARBE1 = I40
        FARBE2 = I45

        ' Seven slash-separated slots, each a three-digit index such as "003" for 3. Locals that
        ' stay at 0 or below fill their slot with "???".
        VDIIND = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                               If(I16 > 0, I16.ToString("000"), "???"),
                               If(I20 > 0, I20.ToString("000"), "???"),
                               If(I25 > 0, I25.ToString("000"), "???"),
                               If(I26 > 0, I26.ToString("000"), "???"),
                               If(I30 > 0, I30.ToString("000"), "???"),
                               If(I35 > 0, I35.ToString("000"), "???"),
                               If(I36 > 0, I36.ToString("000"), "???"))

        ' Dictionary.Add throws on a repeated key, so each name here must stay unique.
        dict.Add("J", J730.ToString())
        dict.Add("L", L71001.ToString())
        dict.Add("B", B730.ToString())
        dict.Add("M", M730.ToString())
        dict.Add("D", D71001.ToString())
        dict.Add("DN", D730.ToString())
        dict.Add("L1", L1.ToString())
        dict.Add("L2", L2.ToString())
        dict.Add("FARBE1", FARBE1.ToString())
        dict.Add("FARBE2", FARBE2.ToString())
        dict.Add("I16", I16.ToString())
        dict.Add("I20", I20.ToString())
        dict.Add("I25", I25.ToString())
        dict.Add("I26", I26.ToString())
        dict.Add("I30", I30.ToString())
        dict.Add("I35", I35.ToString())
        dict.Add("I40", I40.ToString())
        dict.Add("I45", I45.ToString())
        dict.Add("I46", I46.ToString())
        dict.Add("I50", I50.ToString())
        dict.Add("I55", I55.ToString())
        dict.Add("I56", I56.ToString())
        dict.Add("I70", KMa.ToString())
        dict.Add("VDIIND", VDIIND)

        Return dict
    End Function

    ''' <summary>
    ''' Returns the F631 index for one record type. Most types give fixed values, and only "700" and
    ''' "720" depend on data in V110.
    ''' </summary>
    Private Function VDIINDEX_F631(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim res As Integer = -1
        Dim SplitOrderCode = ordercode.Part(eOrderCodePart.Serie).Split("-"c)

        Do
            Select Case Satzart
                Case "160"
                    ' Keine Werte

                Case "200"
                    ' Keine Werte

                Case "250", "260"
                    ' Keine Werte

                Case "300"
                    ' Keine Werte

                Case "350", "360"
                    ' Keine Werte

                Case "400"
                    res = 1

                Case "450"
                    ' Returns -1 deliberately, and that value ends up as FARBE2 in the table.
                    res = -1

                Case "460"
                    ' Keine Werte

                Case "700"
                    ' The width plus 0.065, in thousandths, is the 700 label. For example, width
                    ' 0.5 gives 565, so the label is "565". CInt rounds halves to even.
                    Dim S = CInt((ordercode.Width + 0.065) * 1000).ToString
                    Dim V700 As VDI100.VDI700 = Nothing

                    If V110.V700.Any(Function(p) p.SABEZ = S) Then
                        V700 = V110.V700.First(Function(p) p.SABEZ = S)
                    End If

                    If VBLang.IsNothing(V700) Then Exit Do

                    res = V700.Index

                Case "710.01"
                    res = 1

                Case "720"
                    ' Takes the index of the second V720 entry under the record that the "700"
                    ' lookup finds.
                    res = V110(VDIINDEX_F631(V110, ordercode, "700")).V720(1).Index

                Case "760"
                    res = 0

                Case "760.01"
                    res = 0

                Case Else

            End Select

        Loop While False

        Return res
    End Function

#End Region

#Region "F620"

    ''' <summary>
    ''' Builds the F620 variable table from the second V730 entry of the 700 record returned by
    ''' VDIINDEX_F620.
    ''' </summary>
    Private Function Vars_F620(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)
        Dim I20 As Integer
        Dim I707551 As Integer

        Dim I16 As Integer
        Dim I25 As Integer
        Dim I26 As Integer
        Dim I30 As Integer
        Dim I35 As Integer
        Dim I36 As Integer
        Dim I40 As Integer
        Dim I45 As Integer
        Dim I46 As Integer
        Dim I50 As Integer
        Dim I55 As Integer
        Dim I56 As Integer

        Dim J7307551 As Double
        Dim G90 As Double
        Dim H75 As Double
        Dim J As Double
        Dim M As Double
        Dim OM As Double
        Dim BM As Double
        Dim B As Double
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer
        Dim VDIIND As String

        I20 = VDIINDEX_F620(V110, ordercode, "200")

        I707551 = VDIINDEX_F620(V110, ordercode, "700")

        ' Field 3 of that V730 entry is the base value for several derived dimensions. Field 4
        ' gives B and field 5 gives G.
        J7307551 = CInt(V110(I707551).V730(1).sArray(3))

        OM = J7307551 + 27
        M = J7307551 - 31
        B = CInt(V110(I707551).V730(1).sArray(4))

        ' F620 sets H to 250 and leaves G at 0. F622 and F624 set H to 350 and read G from field
        ' 5. Any other series leaves both H and G at 0.
        Select Case ordercode.Serie
            Case "F620"
                H75 = 250

            Case "F622", "F624"
                H75 = 350
                G90 = CInt(V110(I707551).V730(1).sArray(5))

        End Select

        ' Example: a field-3 value of 500 gives OM 527, M 469 and J 494. A field-4 value of 80
        ' gives BM 82.
        J = J7307551 - 6
        BM = B + 2

        I40 = VDIINDEX_F620(V110, ordercode, "400")
        I45 = VDIINDEX_F620(V110, ordercode, "450")

        FARBE1 = I40
        FARBE2 = I45

        ' Only I20 is assigned among these slots, so the string looks like
        ' "???/003/???/???/???/???/???" when I20 is 3.
        VDIIND = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                               If(I16 > 0, I16.ToString("000"), "???"),
                               If(I20 > 0, I20.ToString("000"), "???"),
                               If(I25 > 0, I25.ToString("000"), "???"),
                               If(I26 > 0, I26.ToString("000"), "???"),
                               If(I30 > 0, I30.ToString("000"), "???"),
                               If(I35 > 0, I35.ToString("000"), "???"),
                               If(I36 > 0, I36.ToString("000"), "???"))

        ' Keys do not follow the local names. "M" holds the raw field-3 value, "J" holds OM, "L"
        ' holds M, "D" holds B, "B" holds J and "DN" holds BM.
        dict.Add("M", J7307551.ToString())
        dict.Add("J", OM.ToString())
        dict.Add("L", M.ToString())
        dict.Add("D", B.ToString())
        dict.Add("G", G90.ToString())
        dict.Add("H", H75.ToString())
        dict.Add("B", J.ToString())
        dict.Add("DN", BM.ToString())
        dict.Add("FARBE1", FARBE1.ToString())
        dict.Add("FARBE2", FARBE2.ToString())
        dict.Add("I16", I16.ToString())
        dict.Add("I20", I20.ToString())
        dict.Add("I25", I25.ToString())
        dict.Add("I26", I26.ToString())
        dict.Add("I30", I30.ToString())
        dict.Add("I35", I35.ToString())
        dict.Add("I40", I40.ToString())
        dict.Add("I45", I45.ToString())
        dict.Add("I46", I46.ToString())
        dict.Add("I50", I50.ToString())
        dict.Add("I55", I55.ToString())
        dict.Add("I56", I56.ToString())
        dict.Add("I70", I707551.ToString())
        dict.Add("VDIIND", VDIIND)

        Return dict
    End Function

#End Region

End Class
