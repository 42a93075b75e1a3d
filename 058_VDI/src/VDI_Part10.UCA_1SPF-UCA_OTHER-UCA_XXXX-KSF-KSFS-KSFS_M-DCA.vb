' Turns an order code into a dictionary of named string variables for several product families.
' Each Vars_ function first asks its family's VDIINDEX_ resolver for record indexes, then reads
' the V110 record at the "700" index, using sArray positions 2, 3 and 4 for width, height and
' depth. It then derives counts and "H"/"G" strip flags from fixed threshold tables. The resolver
' call must come before any V110 access because its result selects the record. CopyIndexToString
' and CopyIndexToDic receive the group and R indexes, and most of these keep their default of 0.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDI_Part10
    Inherits VDI

#Region "VDI UCA 1SPF"
    ''' <summary>
    ''' Resolves side and size, then counts width and height steps against the 710/1325/1940/2555
    ''' table and flags only strips 15 and 16.
    ''' </summary>
    Private Function Vars_UCA_1SPF(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim res As New Dictionary(Of String, String)

        Dim durchgangHoehe As Double
        Dim durchgangBreite As Double
        Dim durchgangTuer As Double

        ' Has 17 slots but only 15 and 16 are set here, each starting at "H" and turning "G" once
        ' its dimension reaches 1015.
        Dim uebStreifen(16) As String
        uebStreifen(15) = "H"
        uebStreifen(16) = "H"

        ' Gives 1 for presentation "R", 2 for "L", and -1 for any other value of option 03/01.
        Dim gruppe As Integer = VDIINDEX_UCA_XXXX(ordercode, "160")

        ' These are never assigned, so each one reaches the copy helpers as 0; there is no R06.
        Dim R00 As Integer, R01 As Integer, R02 As Integer, R03 As Integer, R04 As Integer, R05 As Integer, R07 As Integer
        Dim R08 As Integer, R09 As Integer, R10 As Integer, R11 As Integer, R12 As Integer

        ' Although it is named R160, this holds the V700 record index resolved for type "700" and
        ' selects the V110 record used below.
        Dim R160 As Integer = VDIINDEX_UCA_XXXX(ordercode, "700")
        Dim VDIIND As String = CopyIndexToString(gruppe, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)

        ' CInt parses the stored text and rounds it to an integer before widening it to Double,
        ' for example "1015" becomes 1015.
        durchgangBreite = CInt(V110(R160).sArray(2))
        durchgangHoehe = CInt(V110(R160).sArray(3))

        Dim TG As Double = CInt(V110(R160).sArray(4))

        ' TUER is -1 only for a left-hand group (2) and 1 for right-hand or unresolved groups.
        durchgangTuer = 1
        If gruppe = 2 Then durchgangTuer = -1

        Dim NanzN2 As Integer = 0
        Dim NanzN3 As Integer = 0
        Dim NanzN4 As Integer = 0
        Dim NanzN5 As Integer = 0
        Dim NanzN305 As Integer = 0
        Dim NanzN610 As Integer = 0
        Dim NanzUE305 As Integer = 0
        Dim NanzUE610 As Integer = 0


        '=========== Schwelle ===========================================
        If durchgangBreite = 405 Or durchgangBreite = 1015 Or durchgangBreite = 1630 Or durchgangBreite = 2245 Then
            ' Only the exact widths 405, 1015, 1630 and 2245 count, so a width of 1016 gives 0.
            NanzN305 = 1
        End If

        If durchgangHoehe = 1015 Or durchgangHoehe = 1630 Or durchgangHoehe = 2245 Then
            NanzUE305 = 1
        End If

        ' The thresholds rise in order, so each later match overwrites the earlier one and the
        ' result is how many thresholds the height reaches, from 0 to 4; a height of 2000 gives 3.
        If durchgangHoehe >= 710 Then
            NanzUE610 = 1
        End If
        If durchgangHoehe >= 1325 Then
            NanzUE610 = 2
        End If
        If durchgangHoehe >= 1940 Then
            NanzUE610 = 3
        End If
        If durchgangHoehe >= 2555 Then
            NanzUE610 = 4
        End If
        '========================================
        If durchgangBreite >= 710 Then
            ' Width follows the same table. A width of 1630 gives ANZN610=2, ANZN2=1 and
            ' ANZN305=1, while ANZN3 and ANZN4 stay 0.
            NanzN610 = 1
        End If
        If durchgangBreite >= 1325 Then
            NanzN610 = 2
            ' ANZN2, ANZN3 and ANZN4 are separate 0/1 flags and none clears another, so a width of
            ' 2600 sets all three to 1.
            NanzN2 = 1
        End If

        If durchgangBreite >= 1940 Then
            NanzN610 = 3
            NanzN3 = 1
        End If
        If durchgangBreite >= 2555 Then
            NanzN610 = 4
            NanzN4 = 1
        End If

        '=========== Taster ===========================================
        If durchgangBreite >= 1015 Then
            ' This is independent of the step counts and depends only on width reaching 1015.
            uebStreifen(15) = "G"

        End If
        If durchgangHoehe >= 1015 Then
            uebStreifen(16) = "G"
        End If

        '=========================================================
        res = CopyIndexToDic(gruppe, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)
        ' Dictionary.Add throws if a key is already present, so none of these keys may also be
        ' produced by CopyIndexToDic.
        res.Add("BG", durchgangBreite.ToString)
        res.Add("HG", durchgangHoehe.ToString)
        res.Add("TUER", durchgangTuer.ToString)
        res.Add("ANZN305", NanzN305.ToString)
        res.Add("ANZN610", NanzN610.ToString)
        res.Add("ANZUE305", NanzUE305.ToString)
        res.Add("ANZUE610", NanzUE610.ToString)
        res.Add("ANZN2", NanzN2.ToString)
        res.Add("ANZN3", NanzN3.ToString)
        res.Add("ANZN4", NanzN4.ToString)
        res.Add("ANZN5", NanzN5.ToString)

        ' This variant emits only TR15 and TR16, whereas Vars_UCA_OTHER emits TR1 through TR16.
        res.Add("TR15", uebStreifen(15))
        res.Add("TR16", uebStreifen(16))

        res.Add("VDIIND", VDIIND)

        Return res
    End Function


    ''' <summary>
    ''' Same index resolution and step tables as Vars_UCA_1SPF, but it emits all sixteen strip flags
    ''' (TR1–TR16) and a fixed TAK value.
    ''' </summary>
    Private Function Vars_UCA_OTHER(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim res As New Dictionary(Of String, String)

        Dim durchgangTuer As Double
        Dim durchgangHoehe As Double
        Dim durchgangBreite As Double
        Dim TAK As Double

        ' Slot 0 is set to "" yet never emitted, because the output loop starts at 1.
        Dim uebStreifen(16) As String

        uebStreifen(0) = ""
        uebStreifen(1) = "H"
        uebStreifen(2) = "H"
        uebStreifen(3) = "H"
        uebStreifen(4) = "H"
        uebStreifen(5) = "H"
        uebStreifen(6) = "H"
        uebStreifen(7) = "H"
        uebStreifen(8) = "H"
        uebStreifen(9) = "H"
        uebStreifen(10) = "H"
        uebStreifen(11) = "H"
        uebStreifen(12) = "H"
        uebStreifen(13) = "H"
        uebStreifen(14) = "H"
        uebStreifen(15) = "H"
        uebStreifen(16) = "H"

        Dim gruppe As Integer = VDIINDEX_UCA_XXXX(ordercode, "160")

        Dim R00 As Integer, R01 As Integer, R02 As Integer, R03 As Integer, R04 As Integer, R05 As Integer, R07 As Integer
        Dim R08 As Integer, R09 As Integer, R10 As Integer, R11 As Integer, R12 As Integer

        Dim R160 As Integer = VDIINDEX_UCA_XXXX(ordercode, "700")
        Dim VDIIND As String = CopyIndexToString(gruppe, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)

        ' CDbl keeps any fractional part, unlike the CInt parsing used in the 1SPF and KSF
        ' variants.
        durchgangBreite = CDbl(V110(R160).sArray(2))
        durchgangHoehe = CDbl(V110(R160).sArray(3))

        TAK = CDbl(4)
        durchgangTuer = 1
        If gruppe = 2 Then durchgangTuer = -1

        Dim NanzN2 As Integer = 0
        Dim NanzN3 As Integer = 0
        Dim NanzN4 As Integer = 0
        Dim NanzN5 As Integer = 0
        Dim NanzN6 As Integer = 0

        Dim NanzN305 As Integer = 0
        Dim NanzN610 As Integer = 0
        Dim NanzUE305 As Integer = 0
        Dim NanzUE610 As Integer = 0


        '=========== Schwelle ===========================================
        If durchgangBreite = 405 Or durchgangBreite = 1015 Or durchgangBreite = 1630 Or durchgangBreite = 2245 Then
            NanzN305 = 1
        End If
        ' TR13 mirrors the exact-width check, and TR7 below mirrors the exact-height check.
        If NanzN305 = 1 Then
            uebStreifen(13) = "G"

        End If

        If durchgangHoehe = 1015 Or durchgangHoehe = 1630 Or durchgangHoehe = 2245 Then
            NanzUE305 = 1
        End If
        If NanzUE305 = 1 Then
            uebStreifen(7) = "G"
        End If

        If durchgangHoehe >= 710 Then
            NanzUE610 = 1
        End If
        If durchgangHoehe >= 1325 Then
            NanzUE610 = 2
        End If
        If durchgangHoehe >= 1940 Then
            NanzUE610 = 3
        End If
        If durchgangHoehe >= 2555 Then
            NanzUE610 = 4
        End If
        '========================================
        If durchgangBreite >= 710 Then

            NanzN610 = 1
        End If
        ' Strips 1 to 4 turn "G" at widths 710, 1325, 1940 and 2555. Strips 8 to 10 follow the
        ' same thresholds from 1325 up but also require the exact-height flag.
        If durchgangBreite >= 710 Then
            uebStreifen(1) = "G"
        End If

        If durchgangBreite >= 1325 Then
            NanzN610 = 2

        End If
        If durchgangBreite >= 1325 Then
            NanzN2 = 1
            uebStreifen(2) = "G"
        End If
        If durchgangBreite >= 1325 And NanzUE305 = 1 Then
            uebStreifen(8) = "G"
        End If


        If durchgangBreite >= 1940 Then
            NanzN610 = 3

        End If
        If durchgangBreite >= 1940 Then
            NanzN3 = 1
            uebStreifen(3) = "G"
        End If
        If durchgangBreite >= 1940 And NanzUE305 = 1 Then
            uebStreifen(9) = "G"
        End If


        If durchgangBreite >= 2555 Then
            NanzN610 = 4

        End If
        If durchgangBreite >= 2555 Then
            NanzN4 = 1
            uebStreifen(4) = "G"
        End If
        If durchgangBreite >= 2555 And NanzUE305 = 1 Then
            uebStreifen(10) = "G"
        End If
        ' TR14 requires both the exact-width and the exact-height match. Strips 5, 6, 11 and 12
        ' are never changed here and stay "H".
        If NanzN305 = 1 And NanzUE305 = 1 Then
            uebStreifen(14) = "G"
        End If


        '=========== Taster ===========================================
        If durchgangBreite >= 1015 Then
            uebStreifen(15) = "G"
        End If
        If durchgangHoehe >= 1015 Then
            uebStreifen(16) = "G"
        End If
        '=======================================================

        res = CopyIndexToDic(gruppe, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)
        res.Add("BG", durchgangBreite.ToString)
        res.Add("HG", durchgangHoehe.ToString)
        res.Add("TUER", durchgangTuer.ToString)
        res.Add("TAK", TAK.ToString)

        ' GetUpperBound(0) is 16. For width 1940 and height 1015, TR1–3, TR7–9, TR15 and TR16 are
        ' "G" and the others are "H", because 1940 is not an exact width.
        For i As Integer = 1 To uebStreifen.GetUpperBound(0)
            res.Add($"TR{i}", uebStreifen(i).ToString)
        Next

        res.Add("ANZN305", NanzN305.ToString)
        res.Add("ANZN610", NanzN610.ToString)
        res.Add("ANZUE305", NanzUE305.ToString)
        res.Add("ANZUE610", NanzUE610.ToString)
        res.Add("ANZN2", NanzN2.ToString)
        res.Add("ANZN3", NanzN3.ToString)
        res.Add("ANZN4", NanzN4.ToString)
        res.Add("ANZN5", NanzN5.ToString)
        res.Add("ANZN6", NanzN6.ToString)

        res.Add("VDIIND", VDIIND)

        Return res
    End Function

    ''' <summary>
    ''' Maps a record type to an index, with -1 meaning unresolved. Types 200 to 460 are listed but
    ''' set nothing, so they also give -1.
    ''' </summary>
    Private Function VDIINDEX_UCA_XXXX(ordercode As IOrderCode, recordType As String) As Integer
        Dim gruppe As Integer = -1

        Select Case recordType
            Case "160"
                Select Case ordercode.GetOptionByReference("03", "01").CurrentPresentation
                    Case "R"
                        gruppe = 1
                    Case "L"
                        gruppe = 2
                End Select
            Case "200", "250", "260", "300", "350", "360", "400", "450", "460"

            Case "700"
                ' Options 02/01 and 02/02 supply the size and fire-protection keys that must both
                ' match a V700 entry.
                Dim _Mass As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                Dim _Brandschutz As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation

                Dim v700 As VDI100.VDI700 = Nothing
                ' Any and First each scan the list, and the first matching entry wins if there are
                ' duplicates. The null-conditional access keeps null entries from throwing during
                ' the comparison.
                If V110.V700.Any(Function(x) x?.Mass = _Mass AndAlso x?.Brand = _Brandschutz) Then v700 = V110.V700.First(Function(x) x?.Mass = _Mass AndAlso x?.Brand = _Brandschutz)
                If Not v700.IsNothing Then
                    ' The entry's Index, not its position in V700, is what callers use to index
                    ' V110.
                    gruppe = v700.Index
                End If
        End Select
        Return gruppe
    End Function
#End Region

#Region "VDI KSF"

    ''' <summary>
    ''' Emits only the index keys plus width, height and depth of the matched record; G16 is never
    ''' assigned and is passed as 0.
    ''' </summary>
    Private Function Vars_KSF(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim G16 As Integer
        Dim R00 As Integer, R01 As Integer, R02 As Integer, R03 As Integer, R04 As Integer, R05 As Integer, R07 As Integer
        Dim R08 As Integer, R09 As Integer, R10 As Integer, R11 As Integer, R12 As Integer

        Dim R160 As Integer = VDIINDEX_KSF(ordercode, "700")
        Dim VDIIND As String = CopyIndexToString(G16, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)

        ' sArray positions 2, 3 and 4 hold width, height and depth respectively, the same layout
        ' the UCA functions read.
        Dim BG As Double = CInt(V110(R160).sArray(2))
        Dim HG As Double = CInt(V110(R160).sArray(3))
        Dim TG As Double = CInt(V110(R160).sArray(4))

        Dim res As Dictionary(Of String, String) = CopyIndexToDic(G16, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)
        'VDI Groesse
        res.Add("BG", BG.ToString)
        res.Add("HG", HG.ToString)
        res.Add("TG", TG.ToString)

        res.Add("VDIIND", VDIIND)

        Return res
    End Function

    ''' <summary>
    ''' Resolves KSF indexes. "700" matches Mantelrohr (option 02/01) and Material (02/03); the
    ''' remaining types return fixed values or -1.
    ''' </summary>
    Private Function VDIINDEX_KSF(ordercode As IOrderCode, recordType As String) As Integer
        Dim gruppe As Integer = -1

        Select Case recordType
            Case "160", "200", "250", "260", "300", "350", "360", "400", "450", "460"

            Case "700"
                Dim _Mantelrohr As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                Dim _Material As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation

                Dim v700 As VDI100.VDI700 = Nothing
                If V110.V700.Any(Function(x) x.Mantelrohr = _Mantelrohr AndAlso x.Material = _Material) Then v700 = V110.V700.First(Function(x) x.Mantelrohr = _Mantelrohr AndAlso x.Material = _Material)
                If Not v700.IsNothing Then
                    gruppe = v700.Index
                End If

            Case "710.01"
                gruppe = 1
            Case "720"
                ' Recurses to resolve the "700" record first, then takes the Index of entry 1 in
                ' that record's V720 collection.
                gruppe = V110(VDIINDEX_KSF(ordercode, "700")).V720(1).Index

            Case "760"
                ' Both "760" variants return 0 rather than -1.
                gruppe = 0
            Case "760.01"
                gruppe = 0

        End Select

        Return gruppe
    End Function

#End Region

#Region "VDI KSFS"

    ''' <summary>
    ''' Builds KSFS variables: fixed width 710, length, height and depth from the matched record,
    ''' then band-based ANZ/HS sizes and S1/S2 signs driven by the "500" count.
    ''' </summary>
    Private Function Vars_KSFS(ordercode As IOrderCode) As Dictionary(Of String, String)
        'R500 erforderlich da main controller
        Dim myanzN As Integer

        ' None of these is ever assigned, so each stays 0 and feeds the output and VDIIND as such.
        Dim I200 As Integer
        Dim I250 As Integer
        Dim I260 As Integer
        Dim I300 As Integer
        Dim I350 As Integer
        Dim I360 As Integer
        Dim I400 As Integer
        Dim I450 As Integer
        Dim I460 As Integer
        Dim I550 As Integer
        Dim I560 As Integer

        Dim R700 As Integer = VDIINDEX_KSFS_M(ordercode, "700")

        ' Width is fixed at 710 and not read from the record; L comes from sArray(2), the slot the
        ' other families use for width.
        Dim BG As Double = 710
        Dim HG As Double = CInt(V110(R700).sArray(3))
        Dim TG As Double = CInt(V110(R700).sArray(4))
        Dim L As Double = CInt(V110(R700).sArray(2))

        ' BS is 625 unless the depth is exactly 862, which gives 785.
        Dim BS As Double = 625
        If TG = 862 Then BS = 785

        Dim ANZ As Double = 1
        Dim HS As Double = 200

        ' As the resolver is written, "500" always yields 1, so ANZ stays 1, HS stays 200 and both
        ' signs stay 0.
        myanzN = VDIINDEX_KSFS_M(ordercode, "500")

        ' Counts come in bands of four: 1–5 keep ANZ 1/HS 200, 6–9 give 2/315, 10–13 give 3/400,
        ' 14–17 give 4/500, 18–21 give 5/630, and 22 and above give 6/710. For example, 15 gives
        ' ANZ 4 and HS 500.
        If myanzN >= 6 And myanzN <= 9 Then
            ANZ = 2
            HS = 315
        End If
        If myanzN >= 10 And myanzN <= 13 Then
            ANZ = 3
            HS = 400
        End If
        If myanzN >= 14 And myanzN <= 17 Then
            ANZ = 4
            HS = 500
        End If
        If myanzN >= 18 And myanzN <= 21 Then
            ANZ = 5
            HS = 630
        End If
        If myanzN >= 22 Then
            ANZ = 6
            HS = 710
        End If

        Dim S1 As Integer
        Dim S2 As Integer

        ' S1 and S2 take signs that repeat every four values of myanzN. Values in none of these
        ' lists, such as 1, leave both at 0.
        If myanzN = 2 Or myanzN = 6 Or myanzN = 10 Or myanzN = 14 Or myanzN = 18 Or myanzN = 22 Then
            S1 = -1
            S2 = 1
        End If
        If myanzN = 3 Or myanzN = 7 Or myanzN = 11 Or myanzN = 15 Or myanzN = 19 Or myanzN = 23 Then
            S1 = 1
            S2 = -1
        End If
        If myanzN = 4 Or myanzN = 8 Or myanzN = 12 Or myanzN = 16 Or myanzN = 20 Or myanzN = 24 Then
            S1 = 1
            S2 = 1
        End If
        If myanzN = 5 Or myanzN = 9 Or myanzN = 13 Or myanzN = 17 Or myanzN = 21 Or myanzN = 25 Then
            S1 = -1
            S2 = -1
        End If

        ' Seven slash-separated fields, each a zero-padded three-digit index such as "005" for 5,
        ' or "???" when the value is not positive. With the I-values at 0, every field is "???".
        Dim VDIIND As String = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}", If(I200 > 0, I200.ToString("000"), "???"), If(I250 > 0, I250.ToString("000"), "???"), If(I260 > 0, I260.ToString("000"), "???"), If(I300 > 0, I300.ToString("000"), "???"), If(I350 > 0, I350.ToString("000"), "???"), If(I360 > 0, I360.ToString("000"), "???"), If(I400 > 0, I400.ToString("000"), "???"))

        ' Key names do not follow the variable names: I16 carries I200, I20 carries I250, I50
        ' carries the "500" count and I70 the record index.
        Return New Dictionary(Of String, String) From {
            {"BG", BG.ToString},
            {"HG", HG.ToString},
            {"TG", TG.ToString},
            {"ANZ", ANZ.ToString},
            {"L", L.ToString},
            {"BS", BS.ToString},
            {"HS", HS.ToString},
            {"S1", S1.ToString},
            {"S2", S2.ToString},
            {"I16", I200.ToString},
            {"I20", I250.ToString},
            {"I25", I260.ToString},
            {"I26", I300.ToString},
            {"I30", I350.ToString},
            {"I35", I360.ToString},
            {"I40", I400.ToString},
            {"I45", I450.ToString},
            {"I46", I460.ToString},
            {"I50", myanzN.ToString},
            {"I55", I550.ToString},
            {"I56", I560.ToString},
            {"I70", R700.ToString},
            {"VDIIND", VDIIND}
        }
    End Function

    ''' <summary>
    ''' Same as VDIINDEX_KSF for "700" but also matches Blendstaerke (option 02/02). "500" returns
    ''' the constant 1 and the other listed types return -1.
    ''' </summary>
    Private Function VDIINDEX_KSFS_M(ordercode As IOrderCode, recordType As String) As Integer
        Dim gruppe As Integer = -1

        Select Case recordType
            Case "160", "200", "250", "260", "300", "350", "360", "400", "450", "460"

            Case "500"
                gruppe = 1

            Case "700"
                Dim _Mantelrohr As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                Dim _Blendstaerke As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                Dim _Material As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation

                Dim v700 As VDI100.VDI700 = Nothing
                ' All three option values must match the same V700 entry; the first such entry is
                ' taken.
                If V110.V700.Any(Function(x) x.Mantelrohr = _Mantelrohr AndAlso x.Material = _Material AndAlso x.Blendstaerke = _Blendstaerke) Then v700 = V110.V700.First(Function(x) x.Mantelrohr = _Mantelrohr AndAlso x.Material = _Material AndAlso x.Blendstaerke = _Blendstaerke)
                If Not v700.IsNothing Then
                    gruppe = v700.Index
                End If

        End Select

        Return gruppe
    End Function


#End Region

#Region "VDI DCA"
    ''' <summary>
    ''' Follows the UCA pattern with a different step table (804, 1428, 2052, 2676, 624 apart) and
    ''' no exact-dimension checks, so ANZN305 and ANZUE305 always emit 0.
    ''' </summary>
    Private Function Vars_DCA(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim durchgangHoehe As Double
        Dim durchgangBreite As Double
        Dim durchgangTuer As Double

        Dim uebStreifen(16) As String

        uebStreifen(0) = ""
        uebStreifen(1) = "H"
        uebStreifen(2) = "H"
        uebStreifen(3) = "H"
        uebStreifen(4) = "H"
        uebStreifen(5) = "H"
        uebStreifen(6) = "H"
        uebStreifen(7) = "H"
        uebStreifen(8) = "H"
        uebStreifen(9) = "H"
        uebStreifen(10) = "H"
        uebStreifen(11) = "H"
        uebStreifen(12) = "H"
        uebStreifen(13) = "H"
        uebStreifen(14) = "H"
        uebStreifen(15) = "H"
        uebStreifen(16) = "H"

        ' The group from VDIINDEX_DCA is compared only with 2 below to choose the TUER sign.
        Dim gruppe As Integer = VDIINDEX_DCA(ordercode, "160")

        Dim R00 As Integer, R01 As Integer, R02 As Integer, R03 As Integer, R04 As Integer, R05 As Integer, R07 As Integer
        Dim R08 As Integer, R09 As Integer, R10 As Integer, R11 As Integer, R12 As Integer

        Dim R160 As Integer = VDIINDEX_DCA(ordercode, "700")
        Dim VDIIND As String = CopyIndexToString(gruppe, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)

        ' CDbl keeps any fractional part of the stored width and height text.
        durchgangBreite = CDbl(V110(R160).sArray(2))
        durchgangHoehe = CDbl(V110(R160).sArray(3))

        durchgangTuer = 1
        If gruppe = 2 Then durchgangTuer = -1

        Dim NanzN2 As Integer = 0
        Dim NanzN3 As Integer = 0
        Dim NanzN4 As Integer = 0
        Dim NanzN5 As Integer = 0
        Dim NanzN6 As Integer = 0

        Dim NanzN305 As Integer = 0
        Dim NanzN610 As Integer = 0
        Dim NanzUE305 As Integer = 0
        Dim NanzUE610 As Integer = 0

        '=========== Schwelle ===========================================

        If durchgangHoehe >= 804 Then
            ' As in the UCA tables, later thresholds overwrite earlier ones, so a height of 2100
            ' gives ANZUE610=3.
            NanzUE610 = 1
        End If
        If durchgangHoehe >= 1428 Then
            NanzUE610 = 2
            uebStreifen(16) = "G"
        End If
        If durchgangHoehe >= 2052 Then
            NanzUE610 = 3
            uebStreifen(12) = "G"
        End If
        If durchgangHoehe >= 2676 Then
            NanzUE610 = 4
        End If
        '========================================
        If durchgangBreite >= 804 Then
            NanzN610 = 1
        End If
        If durchgangBreite >= 1428 Then
            ' A width of 1500 gives ANZN610=2 and ANZN2=1, with ANZN3 and ANZN4 at 0.
            NanzN610 = 2
            NanzN2 = 1
            uebStreifen(15) = "G"

        End If

        If durchgangBreite >= 2052 Then
            NanzN610 = 3
            NanzN3 = 1
        End If
        If durchgangBreite >= 2676 Then
            NanzN610 = 4
            NanzN4 = 1
        End If
        '=======================================================

        Dim res As Dictionary(Of String, String) = CopyIndexToDic(gruppe, R00, R01, R02, R03, R04, R05, R07, R08, R09, R10, R11, R12, R160)
        ' Emits the dimensions, the door sign, the step counts and VDIIND; ANZN5 and ANZN6 are
        ' never changed and are always 0.
        res.Add("BG", durchgangBreite.ToString)
        res.Add("HG", durchgangHoehe.ToString)
        res.Add("TUER", durchgangTuer.ToString)

        res.Add("ANZN305", NanzN305.ToString)
        res.Add("ANZN610", NanzN610.ToString)
        res.Add("ANZUE305", NanzUE305.ToString)
        res.Add("ANZUE610", NanzUE610.ToString)
        res.Add("ANZN2", NanzN2.ToString)
        res.Add("ANZN3", NanzN3.ToString)
        res.Add("ANZN4", NanzN4.ToString)
        res.Add("ANZN5", NanzN5.ToString)
        res.Add("ANZN6", NanzN6.ToString)

        res.Add("VDIIND", VDIIND)

        Return res
    End Function
#End Region
End Class
