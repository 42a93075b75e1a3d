' Works out VDI record indices and size-dependent variables for several door and frame kinds. Each
' VDIINDEX_Fxxx function takes a record type code (Satzart) and returns a record index, or -1 when
' that code is not handled or no record matches. For "700", the lookup searches the V700 records
' of the given VDI110 for one whose text columns equal the ordered sizes in millimetres. Each
' Vars_Fxxx function calls a "700" lookup, takes width and height from the matched record or else
' from the order, and turns them into counts and flags using fixed thresholds. The results are
' returned as a string dictionary that also holds the I-indices, I70 and a slash-joined VDIIND
' text.
Option Strict On

Imports System.Math
Imports CYSADEX.Business.Product.Utils
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.DAO
Imports VDI.VDI100
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Partial Public Class VDI_Part10
    Inherits VDI

#Region "Tür/Regentürstulp"
    ''' <summary>
    ''' Returns a record index for one Satzart: for "300" it is the position of the Tuerbandart
    ''' part, and for "700" it is the Index of the V700 record that matches the ordered width and
    ''' height; every other code leaves -1.
    ''' </summary>
    Private Function VDIINDEX_F250(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        ' -1 is the result whenever the Satzart is not handled or no record is found, and callers
        ' treat a negative value as no match.
        VDIINDEX_F250 = -1
        ' The Do block runs exactly once because of the Exit Do below, so the Select Case is
        ' evaluated a single time.
        Do
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    ' IndexOf gives 0 for "", 1 for "M", 2 for "E" and -1 for any other part
                    ' value, so an unknown Tuerbandart keeps the "not found" result.
                    VDIINDEX_F250 = Array.IndexOf({"", "M", "E"}, ordercode.Part(eOrderCodePart.Tuerbandart))
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    ' Sizes are converted to whole millimetres as text; for example, a height of
                    ' 2.1 gives "2100", and CInt rounds halves to even, so 1.2345 gives "1234".
                    Dim BÖD As String = CInt(ordercode.Height * 1000).ToString
                    Dim BTD As String = CInt(ordercode.Width * 1000).ToString
                    Dim f As VDI100.VDI700 = Nothing
                    ' Column 2 is compared with the width and column 3 with the height as exact
                    ' strings, so a stored "2100.0" would not match "2100"; the first matching
                    ' record wins.
                    If V110.V700.Any(Function(r) r.sArray(2) = BTD AndAlso r.sArray(3) = BÖD) Then
                        f = V110.V700.First(Function(r) r.sArray(2) = BTD AndAlso r.sArray(3) = BÖD)
                    End If
                    ' The index is taken from the record only once a record was assigned above;
                    ' otherwise -1 stays.
                    If Not f.IsNothing Then VDIINDEX_F250 = f.Index
            End Select
            Exit Do
        Loop
    End Function
#End Region

#Region "Glasfalzart"
    ''' <summary>
    ''' Uses the same lookup as VDIINDEX_F250: for "300" it returns the Tuerbandart position in {"",
    ''' "M", "E"}, and for "700" it returns the Index of the V700 record whose columns 2 and 3 equal
    ''' the ordered width and height in millimetres.
    ''' </summary>
    Private Function VDIINDEX_F270(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_F270 = -1
        Do
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                    VDIINDEX_F270 = Array.IndexOf({"", "M", "E"}, ordercode.Part(eOrderCodePart.Tuerbandart))
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim BÖF As String = CInt(ordercode.Height * 1000).ToString
                    Dim BTF As String = CInt(ordercode.Width * 1000).ToString
                    Dim f As VDI100.VDI700 = Nothing
                    ' This is the same text comparison of width and height as in VDIINDEX_F250, so
                    ' the same exact-string and first-match rules apply.
                    If V110.V700.Any(Function(r) r.sArray(2) = BTF AndAlso r.sArray(3) = BÖF) Then
                        f = V110.V700.First(Function(r) r.sArray(2) = BTF AndAlso r.sArray(3) = BÖF)
                    End If
                    If Not f.IsNothing Then VDIINDEX_F270 = f.Index
            End Select
            Exit Do
        Loop
    End Function
#End Region

#Region "Feuerschutzart "
    ''' <summary>
    ''' Handles only Satzart "700", using the width/height match on V700 columns 2 and 3; every
    ''' other code returns -1.
    ''' </summary>
    Private Function VDIINDEX_F340(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_F340 = -1
        Dim st() As String = ordercode.Part(eOrderCodePart.Basisdaten).Split("-"c)
        Do
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim BÖ As String = CInt(ordercode.Height * 1000).ToString
                    Dim BT As String = CInt(ordercode.Width * 1000).ToString
                    Dim f As VDI100.VDI700 = Nothing
                    ' A matching record needs column 2 equal to the width in millimetres and
                    ' column 3 equal to the height, compared as text.
                    If V110.V700.Any(Function(r) r.sArray(2) = BT AndAlso r.sArray(3) = BÖ) Then
                        f = V110.V700.First(Function(r) r.sArray(2) = BT AndAlso r.sArray(3) = BÖ)
                    End If
                    If Not f.IsNothing Then VDIINDEX_F340 = f.Index
            End Select
            Exit Do
        Loop
    End Function
#End Region

#Region "BG,HG,TÜR,ANZN305,ANZN610,..."
    ''' <summary>
    ''' Builds the variable set for F383 from the matched "700" record or the ordered size; the
    ''' counts step every 624 mm starting at 804 mm.
    ''' </summary>
    Private Function Vars_F383(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim TR() As String = {"", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H"}
        ' I16 is 1 when the Seitentürhöhe part is "0", 2 when it is "D", and -1 otherwise; it
        ' drives TUER below and the first VDIIND field.
        Dim I16 As Integer = VDIINDEX_F383(V110, ordercode, "160") 'Tür geöffnet nach
        ' I20 to I56 are never assigned, so they keep the Integer default 0; as a result they
        ' appear as "0" in the dictionary and as "???" in VDIIND.
        Dim I20 As Integer 'Sprossenart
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
        ' R5 is the record index found for the order size, and columns 2 and 3 of that record give
        ' BG (width) and HG (height). With no matching record, the ordered sizes are used.
        Dim R5 As Integer = VDIINDEX_F383(V110, ordercode, "700")
        ' CDbl parses the record text with the current culture; with no record, a width of 1.5
        ' gives 1500.
        Dim F160 As Double = If(R5 < 0, CInt(ordercode.Width * 1000), CDbl(V110(R5).sArray(2)))
        Dim F170 As Double = If(R5 < 0, CInt(ordercode.Height * 1000), CDbl(V110(R5).sArray(3)))
        Dim TUER As Double = 1.0
        ' TUER is -1 only for I16 = 2 and is 1 in all other cases, including I16 = -1.
        If I16 = 2 Then TUER = -1.0

        Dim ANZN2 As Integer = 0
        Dim ANZN3 As Integer = 0
        Dim ANZN4 As Integer = 0
        Dim ANZN5 As Integer = 0
        Dim ANZN6 As Integer = 0
        Dim ANZN305 As Integer = 0
        Dim ANZUE305 As Integer = 0
        Dim ANZUE610 As Integer = 0
        Dim ANZN610 As Integer

        '*** Mittelgrifföffnung ***
        If F170 >= 804 Then ANZUE610 = 1
        ' Heights step by 624 mm: 804 gives 1, 1428 gives 2, 2052 gives 3 and 2676 gives 4; for
        ' example, F170 = 1500 ends with ANZUE610 = 2.
        Dim t As Boolean = (F170 >= 1428)
        If t Then ANZUE610 = 2
        If t Then TR(16) = "G"

        '*** Panikstange 610 mm ***
        t = (F170 >= 2052)
        If t Then ANZUE610 = 3
        If t Then TR(12) = "G"
        ' The checks rise in order, so each later threshold overwrites the smaller count set
        ' before it.
        If F170 >= 2676 Then ANZUE610 = 4

        '*** Breite ***
        ANZN610 = 0
        ' Widths use the same 804/1428/2052/2676 steps. For example, F160 = 2100 gives ANZN610 =
        ' 3, ANZN2 = 1 and ANZN3 = 1, while ANZN4 stays 0.
        If F160 >= 804 Then ANZN610 = 1
        t = (F160 >= 1428)
        If t Then ANZN610 = 2
        If t Then ANZN2 = 1
        If t Then TR(15) = "G"
        t = (F160 >= 2052)
        If t Then ANZN610 = 3
        If t Then ANZN3 = 1
        t = (F160 >= 2676)
        If t Then ANZN610 = 4
        If t Then ANZN4 = 1

        ' Each index above 0 is written with three digits and each other index as "???"; for
        ' example, I16 = 2 gives "002/???/???/???/???/???/???".
        Dim VDIIND As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                             If(I16 > 0, I16.ToString("000"), "???"),
                                             If(I20 > 0, I20.ToString("000"), "???"),
                                             If(I25 > 0, I25.ToString("000"), "???"),
                                             If(I26 > 0, I26.ToString("000"), "???"),
                                             If(I30 > 0, I30.ToString("000"), "???"),
                                             If(I35 > 0, I35.ToString("000"), "???"),
                                             If(I36 > 0, I36.ToString("000"), "???"))
        ' ANZN305, ANZUE305, ANZN5 and ANZN6 are never changed here and are returned as "0"; I70
        ' carries the record index R5, which is -1 when no record matched.
        Return New Dictionary(Of String, String) From {
            {"BG", F160.ToString},
            {"HG", F170.ToString},
            {"TUER", TUER.ToString},
            {"ANZN305", ANZN305.ToString},
            {"ANZN610", ANZN610.ToString},
            {"ANZUE305", ANZUE305.ToString},
            {"ANZUE610", ANZUE610.ToString},
            {"ANZN2", ANZN2.ToString},
            {"ANZN3", ANZN3.ToString},
            {"ANZN4", ANZN4.ToString},
            {"ANZN5", ANZN5.ToString},
            {"ANZN6", ANZN6.ToString},
            {"I16", I16.ToString},
            {"I20", I20.ToString},
            {"I25", I25.ToString},
            {"I26", I26.ToString},
            {"I30", I30.ToString},
            {"I35", I35.ToString},
            {"I40", I40.ToString},
            {"I45", I45.ToString},
            {"I46", I46.ToString},
            {"I50", I50.ToString},
            {"I55", I55.ToString},
            {"I56", I56.ToString},
            {"I70", R5.ToString},
            {"VDIIND", VDIIND}}
    End Function
#End Region

    ''' <summary>
    ''' Returns the door-opening code for Satzart "160" and the matching V700 record Index for
    ''' "700"; all other codes give -1.
    ''' </summary>
    Private Function VDIINDEX_F383(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        VDIINDEX_F383 = -1
        Do
            Select Case Satzart
                Case "160"
                    ' Only "0" and "D" are recognised, giving 1 and 2; any other value leaves -1.
                    Select Case ordercode.Part(eOrderCodePart.Seitentürhöhe)
                        Case "0" : VDIINDEX_F383 = 1
                        Case "D" : VDIINDEX_F383 = 2
                    End Select
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim BTTuer As String = CInt(ordercode.Width * 1000).ToString
                    Dim BÖTuer As String = CInt(ordercode.Height * 1000).ToString
                    Dim TDTuer As String = CInt(ordercode.Depth * 1000).ToString
                    ' The depth compared is fixed at "697.5" whatever ordercode.Depth holds, so
                    ' only records with that exact text in column 4 can match.
                    TDTuer = "697.5"
                    Dim f As VDI100.VDI700 = Nothing
                    ' A record must match width (column 2), height (column 3) and depth (column 4)
                    ' as exact strings.
                    If V110.V700.Any(Function(r) r.sArray(2) = BTTuer AndAlso r.sArray(3) = BÖTuer AndAlso r.sArray(4) = TDTuer) Then
                        f = V110.V700.First(Function(r) r.sArray(2) = BTTuer AndAlso r.sArray(3) = BÖTuer AndAlso r.sArray(4) = TDTuer)
                    End If
                    If Not f.IsNothing Then VDIINDEX_F383 = f.Index
            End Select
            Exit Do
        Loop
    End Function

#Region "BG,HG,TÜR,ANZN305,ANZN610,..."
    ''' <summary>
    ''' Builds the F341 variable set, including the TR1 to TR16 flags and TAK; the counts step every
    ''' 615 mm starting at 710 mm.
    ''' </summary>
    Private Function Vars_F341(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' TR has 17 slots, and slot 0 is never written out; each flag starts as "H" and becomes
        ' "G" when its size condition holds.
        Dim TR() As String = {"", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H", "H"}
        Dim I16 As Integer = VDIINDEX_F341(V110, ordercode, "160") 'Tür geöffnet nach
        Dim I20 As Integer 'Sprossenart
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
        ' R5 below 0 is treated as no matching record, and the ordered sizes in millimetres are
        ' used instead.
        Dim R5 As Integer = VDIINDEX_F341(V110, ordercode, "700")
        Dim F160 As Double = If(R5 < 0, CInt(ordercode.Width * 1000), CDbl(V110(R5).sArray(2)))
        Dim F170 As Double = If(R5 < 0, CInt(ordercode.Height * 1000), CDbl(V110(R5).sArray(3)))
        ' TAK is always returned as "4".
        Dim F180 As Double = 4.0
        Dim TUER As Double = 1.0
        If I16 = 2 Then TUER = -1.0

        Dim ANZN305 As Integer
        Dim ANZN610 As Integer
        Dim ANZUE305 As Integer
        Dim ANZUE610 As Integer
        Dim ANZN2 As Integer = 0
        Dim ANZN3 As Integer = 0
        Dim ANZN4 As Integer = 0
        Dim ANZN5 As Integer = 0
        Dim ANZN6 As Integer = 0

        ANZN305 = 0
        ' ANZN305 needs an exact width of 405, 1015, 1630 or 2245, so a width of 1016 leaves it at
        ' 0.
        Dim t As Boolean = ((F160 = 405) Or (F160 = 1015) Or (F160 = 1630) Or (F160 = 2245))
        If t Then ANZN305 = 1
        If t Then TR(13) = "G"

        ANZUE305 = 0
        t = ((F170 = 1015) Or (F170 = 1630) Or (F170 = 2245))
        If t Then ANZUE305 = 1
        If t Then TR(7) = "G"

        ANZUE610 = 0
        ' For example, F170 = 1400 passes 710 and 1325 but not 1940, so ANZUE610 ends at 2.
        If F170 >= 710 Then ANZUE610 = 1
        If F170 >= 1325 Then ANZUE610 = 2
        If F170 >= 1940 Then ANZUE610 = 3
        If F170 >= 2555 Then ANZUE610 = 4

        ANZN610 = 0
        t = (F160 >= 710)
        If t Then ANZN610 = 1
        If t Then TR(1) = "G"

        t = (F160 >= 1325)
        If t Then ANZN610 = 2
        If t Then ANZN2 = 1
        If t Then TR(2) = "G"
        ' TR8, TR9 and TR10 need both the width step and an exact ANZUE305 height; for example,
        ' F160 = 1630 with F170 = 1015 sets TR1, TR2, TR7, TR8, TR13, TR14, TR15 and TR16.
        If t And (ANZUE305 = 1) Then TR(8) = "G"

        t = (F160 >= 1940)
        If t Then ANZN610 = 3
        If t Then ANZN3 = 1
        If t Then TR(3) = "G"
        If t And (ANZUE305 = 1) Then TR(9) = "G"

        t = (F160 >= 2555)
        If t Then ANZN610 = 4
        If t Then ANZN4 = 1
        If t Then TR(4) = "G"
        If t And (ANZUE305 = 1) Then TR(10) = "G"

        If (ANZN305 = 1) And (ANZUE305 = 1) Then TR(14) = "G"
        ' TR15 and TR16 depend only on width and height reaching 1015, independently of the counts
        ' above.
        If F160 >= 1015 Then TR(15) = "G"
        If F170 >= 1015 Then TR(16) = "G"

        Dim VDIIND As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                             If(I16 > 0, I16.ToString("000"), "???"),
                                             If(I20 > 0, I20.ToString("000"), "???"),
                                             If(I25 > 0, I25.ToString("000"), "???"),
                                             If(I26 > 0, I26.ToString("000"), "???"),
                                             If(I30 > 0, I30.ToString("000"), "???"),
                                             If(I35 > 0, I35.ToString("000"), "???"),
                                             If(I36 > 0, I36.ToString("000"), "???"))

        Dim D As New Dictionary(Of String, String)
        D.Add("BG", F160.ToString)
        D.Add("HG", F170.ToString)
        D.Add("TUER", TUER.ToString)
        D.Add("TAK", F180.ToString)
        ' Writes keys TR1 to TR16 from the array's upper bound; every key added to D is distinct,
        ' so Add never meets a duplicate.
        For i As Integer = 1 To TR.GetUpperBound(0)
            D.Add(String.Format("TR{0}", i), TR(i).ToString)
        Next
        D.Add("ANZN305", ANZN305.ToString)
        D.Add("ANZN610", ANZN610.ToString)

        D.Add("ANZUE305", ANZUE305.ToString)
        D.Add("ANZUE610", ANZUE610.ToString)

        D.Add("ANZN2", ANZN2.ToString)
        D.Add("ANZN3", ANZN3.ToString)
        D.Add("ANZN4", ANZN4.ToString)
        D.Add("ANZN5", ANZN5.ToString)
        D.Add("ANZN6", ANZN6.ToString)

        D.Add("I16", I16.ToString)
        D.Add("I20", I20.ToString)
        D.Add("I25", I25.ToString)
        D.Add("I26", I26.ToString)
        D.Add("I30", I30.ToString)
        D.Add("I35", I35.ToString)
        D.Add("I40", I40.ToString)
        D.Add("I45", I45.ToString)
        D.Add("I46", I46.ToString)
        D.Add("I50", I50.ToString)
        D.Add("I55", I55.ToString)
        D.Add("I56", I56.ToString)

        ' I70 carries the record index, which is -1 when no record matched.
        D.Add("I70", R5.ToString)

        D.Add("VDIIND", VDIIND)
        Return D
    End Function

    ''' <summary>
    ''' Builds the F344 variable set with only the TR15 and TR16 flags; it uses the same
    ''' 710/1325/1940/2555 steps as F341.
    ''' </summary>
    Private Function Vars_F344(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' TR(16) declares slots 0 to 16, all Nothing, and only slots 15 and 16 are set and
        ' returned.
        Dim TR(16) As String
        TR(15) = "H"
        TR(16) = "H"

        Dim I16 As Integer 'Tür geöffnet nach
        If CStr(ordercode.Part(eOrderCodePart.Seitentürhöhe)) = "0" Then
            I16 = 0
        Else
            I16 = 1
        End If

        ' This test decides the final I16: "L" gives 0 and any other value gives 2, so TUER is -1
        ' unless the part is "L", and the first VDIIND field is "???" for "L".
        If CStr(ordercode.Part(eOrderCodePart.Seitentürhöhe)) = "L" Then
            I16 = 0 'Tür geöffnet nach links
        Else
            I16 = 2 'Tür geöffnet nach rechts
        End If

        Dim I20 As Integer 'Sprossenart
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
        Dim R5 As Integer = VDIINDEX_F344(V110, ordercode, "700")
        ' The record text goes through CInt, so fractional values are rounded half to even; for
        ' example, "1015.5" becomes 1016.
        Dim F160 As Double = If(R5 < 0, CInt(ordercode.Width * 1000), CInt(V110(R5).sArray(2)))
        Dim F170 As Double = If(R5 < 0, CInt(ordercode.Height * 1000), CInt(V110(R5).sArray(3)))
        ' F180 takes the depth from column 4 of the matched record, or the ordered depth in
        ' millimetres when there is no match.
        Dim F180 As Double = If(R5 < 0, CInt(ordercode.Depth * 1000), CInt(V110(R5).sArray(4)))

        Dim TUER As Double = 1.0

        If I16 = 2 Then
            TUER = -1.0
        End If

        Dim ANZN305 As Integer
        Dim ANZUE305 As Integer
        Dim ANZN610 As Integer
        Dim ANZUE610 As Integer
        Dim ANZN2 As Integer = 0
        Dim ANZN3 As Integer = 0
        Dim ANZN4 As Integer = 0
        Dim ANZN5 As Integer = 0

        ANZN305 = 0
        ' As in F341, ANZN305 and ANZUE305 need exact sizes: widths 405, 1015, 1630 or 2245, and
        ' heights 1015, 1630 or 2245.
        If ((F160 = 405) Or (F160 = 1015) Or (F160 = 1630) Or (F160 = 2245)) Then ANZN305 = 1
        ANZUE305 = 0
        If ((F170 = 1015) Or (F170 = 1630) Or (F170 = 2245)) Then ANZUE305 = 1

        ANZUE610 = 0
        If F170 >= 710 Then ANZUE610 = 1
        If F170 >= 1325 Then ANZUE610 = 2
        If F170 >= 1940 Then ANZUE610 = 3
        If F170 >= 2555 Then ANZUE610 = 4

        ANZN610 = 0
        ' For example, F160 = 2000 gives ANZN610 = 3 with ANZN2 and ANZN3 set to 1, while ANZN4
        ' stays 0.
        If F160 >= 710 Then ANZN610 = 1
        If F160 >= 1325 Then ANZN610 = 2
        If F160 >= 1325 Then ANZN2 = 1
        If F160 >= 1940 Then ANZN610 = 3
        If F160 >= 1940 Then ANZN3 = 1
        If F160 >= 2555 Then ANZN610 = 4
        If F160 >= 2555 Then ANZN4 = 1

        ' A width or height of 1015 or more changes the matching flag from "H" to "G".
        If F160 >= 1015 Then TR(15) = "G"
        If F170 >= 1015 Then TR(16) = "G"
        Dim VDIIND As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                             If(I16 > 0, I16.ToString("000"), "???"),
                                             If(I20 > 0, I20.ToString("000"), "???"),
                                             If(I25 > 0, I25.ToString("000"), "???"),
                                             If(I26 > 0, I26.ToString("000"), "???"),
                                             If(I30 > 0, I30.ToString("000"), "???"),
                                             If(I35 > 0, I35.ToString("000"), "???"),
                                             If(I36 > 0, I36.ToString("000"), "???"))

        ' TR15 and TR16 always hold "H" or "G" here, because both slots were set before the size
        ' checks.
        Return New Dictionary(Of String, String) From {
                {"BG", F160.ToString},
                {"HG", F170.ToString},
                {"TUER", TUER.ToString},
                {"ANZN305", ANZN305.ToString},
                {"ANZN610", ANZN610.ToString},
                {"ANZUE305", ANZUE305.ToString},
                {"ANZUE610", ANZUE610.ToString},
                {"ANZN2", ANZN2.ToString},
                {"ANZN3", ANZN3.ToString},
                {"ANZN4", ANZN4.ToString},
                {"ANZN5", ANZN5.ToString},
                {"TR15", TR(15)},
                {"TR16", TR(16)},
                {"I16", I16.ToString},
                {"I20", I20.ToString},
                {"I25", I25.ToString},
                {"I26", I26.ToString},
                {"I30", I30.ToString},
                {"I35", I35.ToString},
                {"I40", I40.ToString},
                {"I45", I45.ToString},
                {"I46", I46.ToString},
                {"I50", I50.ToString},
                {"I55", I55.ToString},
                {"I56", I56.ToString},
                {"I70", R5.ToString},
                {"VDIIND", VDIIND}}
    End Function
#End Region

End Class
