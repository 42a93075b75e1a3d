' Builds per-series variable sets for VDI lookups. Each Vars_ function asks its VDIINDEX_ partner
' for the index of the type-700 row whose width and height ranges contain the order code's
' dimensions. It reads columns 2 to 4 of that row as BF, HF and T, and returns them with
' series-specific flags and index entries as a string dictionary. The VDIINDEX_ functions also
' resolve a type-300 index from the order code's decor letter and, for some series, a type-710.01
' index nested under a 700 row. Every Vars_ function calls the 700 lookup first, and the BF, HF
' and T reads follow it. Index variables that nothing assigns keep the Integer default of 0, so
' their dictionary entries are "0" and their indicator slots read "???".
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.Interchange.OrderCode.Constants
Imports VDI100
Imports VDI100.VDI100_ExtensionMethods
Imports VDI100.VDI200
Imports VDI100.VDI31001
Imports VDI100.VDI31007
Imports VDI100.VDI31008
Imports VDI100.VDI31009
Imports VDI100.VDI31010
Imports VDI100.VDI31011
Imports VDI100.VDI31012
Imports VDI100.VDI31013
Imports VDI100.VDI31014
Imports VDI100.VDI70001
Imports VDI100.VDI70002
Imports VDI100.VDI70003
Imports VDI100.VDI70004
Imports VDI100.VDI70005
Imports VDI100.VDI70006
Imports VDI100.VDI70072

Partial Public Class VDI_Part10
    Inherits VDI

#Region "Variablenfunktionen F..."

    ''' <summary>
    ''' Returns the Index of the first 700 row in V110.V700 whose inclusive ranges hold both the
    ''' scaled width (sArray(0) to sArray(1)) and the scaled height (sArray(2) to sArray(3)). Any
    ''' Satzart other than "700", or no matching row, leaves -1. Any runs the same predicate before
    ''' First, so First is only reached when a match exists.
    ''' </summary>
    Private Function VDIINDEX_F768(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim index = -1

        Select Case Satzart
            Case "700"
                Dim column1 As String = (ordercode.Width * 1000).ToString
                Dim column2 As String = (ordercode.Height * 1000).ToString
                Dim column3 As String = (ordercode.Depth * 1000).ToString
                Dim column4 As String = ordercode.Pockets.ToString

                Dim V700 As VDI100.VDI700 = Nothing
                If V110.V700.Any(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                                       AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax))) Then
                    V700 = V110.V700.First(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                                                                  AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax)))
                End If
                If Not VBLang.IsNothing(V700) Then index = V700.Index
        End Select

        Return index
    End Function

#End Region

#Region "Variablen F756i (Ordermuster für Satzart 700 oder 550: Index)"

    ''' <summary>
    ''' Assembles the F756i variables. The 700 index supplies BF, HF and T, while the 300 index
    ''' supplies AT and also fills both the I30 entry and the fifth indicator slot.
    ''' </summary>
    Private Function Vars_F756i(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim index16 As Integer
        Dim index20 As Integer
        Dim index25 As Integer
        Dim index26 As Integer
        Dim index30 As Integer
        Dim index35 As Integer
        Dim index40 As Integer
        Dim index45 As Integer
        Dim index46 As Integer
        Dim index50 As Integer
        Dim index55 As Integer
        Dim index56 As Integer

        Dim index70 = VDIINDEX_F756i(V110, ordercode, "700")

        ' The 700 row is read back by the index the lookup returned. With no match index70
        ' is -1, BF, HF and T stay 0, and I70 carries the -1.
        Dim BF As Integer
        Dim HF As Integer
        Dim T As Integer
        If index70 >= 0 Then
            BF = CType(V110.V700(index70).sArray(2), Integer)
            HF = CType(V110.V700(index70).sArray(3), Integer)
            T = CType(V110.V700(index70).sArray(4), Integer)
        End If

        Dim index300 = VDIINDEX_F756i(V110, ordercode, "300")
        ' AT defaults to 2 and becomes 3 only for a 300 index of 3 or more, that is decor M or S.
        ' Series F760i, an empty series, decor L or F, and an unresolved -1 all keep 2.
        Dim AT As Double = 2
        If index300 >= 3 Then AT = 3

        ' The indicator joins seven indices with slashes, each zero-padded to three digits when
        ' positive and shown as "???" otherwise. For a non-F760i series with decor S, only the
        ' fifth slot is filled, giving "???/???/???/???/004/???/???".
        Dim VDIIndicator = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                         If(index16 > 0, index16.ToString("000"), "???"),
                                         If(index20 > 0, index20.ToString("000"), "???"),
                                         If(index25 > 0, index25.ToString("000"), "???"),
                                         If(index26 > 0, index26.ToString("000"), "???"),
                                         If(index300 > 0, index300.ToString("000"), "???"),
                                         If(index35 > 0, index35.ToString("000"), "???"),
                                         If(index40 > 0, index40.ToString("000"), "???"))
        Dim est As New Dictionary(Of String, String) From {
            {"BF", BF.ToString},
            {"HF", HF.ToString},
            {"T", T.ToString},
            {"AT", AT.ToString},
            {"I16", index16.ToString},
            {"I20", index20.ToString},
            {"I25", index25.ToString},
            {"I26", index26.ToString},
            {"I30", index300.ToString},
            {"I35", index35.ToString},
            {"I40", index40.ToString},
            {"I45", index45.ToString},
            {"I46", index46.ToString},
            {"I50", index50.ToString},
            {"I55", index55.ToString},
            {"I56", index56.ToString},
            {"I70", index70.ToString},
            {"VDIIND", VDIIndicator}}
        Return est
    End Function

    ''' <summary>
    ''' Resolves one of three record types for F756i: "300" from series and decor, "700" from width
    ''' and height ranges, and "710.01" from the depth part of the code within the 700 row that
    ''' VDIINDEX_F725 selects. An unlisted Satzart returns -1.
    ''' </summary>
    Private Function VDIINDEX_F756i(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim index = -1

        Select Case Satzart
            Case "300"
                ' Series F760i and an empty series go straight to 1 without reading the decor
                ' part. For other series the decor letters L, F, M and S map to 1 to 4, and any
                ' other letter leaves -1.
                Select Case ordercode.Serie
                    Case "F760i", ""
                        index = 1
                    Case Else
                        Select Case ordercode.Part(eOrderCodePart.F760i_Decor)
                            Case "L"
                                index = 1
                            Case "F"
                                index = 2
                            Case "M"
                                index = 3
                            Case "S"
                                index = 4
                        End Select
                End Select

            Case "700"
                Dim column1 As String = (ordercode.Width * 1000).ToString
                Dim column2 As String = (ordercode.Height * 1000).ToString
                Dim column3 As String = "292"

                Dim V700 As VDI100.VDI700 = Nothing
                ' A row must contain both width and height in its ranges; when several rows
                ' overlap, First takes the earliest in V700 order.
                If V110.V700.Any(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                    AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax))) Then
                    V700 = V110.V700.First(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                     AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax)))
                End If
                If Not VBLang.IsNothing(V700) Then index = V700.Index

            Case "710.01"
                ' The 700 index here comes from VDIINDEX_F725, not from this series' own 700
                ' lookup, and is passed to V110's indexer to reach that row's V71001 list.
                Dim index700 = VDIINDEX_F725(V110, ordercode, "700")
                ' The depth letter's position in the seven-entry code list is handed to
                ' VBLang.Choose to pick one of six depth strings. That string is then range-tested
                ' against sArray(0) and sArray(1) of each 710.01 row.
                Dim column1 As String = CStr(VBLang.Choose(Array.IndexOf(Of String)(New String() {"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.F725_Depth)),
                                             "123", "148", "158", "198", "248", "298"))

                Dim V71001 As VDI100.VDI71001 = Nothing
                If V110(index700).V71001.Any(Function(x) x.Satzart = "710.01" _
                                                 AndAlso VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax)) Then
                    V71001 = V110(index700).V71001.First(Function(x) x.Satzart = "710.01" _
                                                 AndAlso VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax))
                End If
                ' Yields the Index of the first 710.01 row whose inclusive range holds the chosen
                ' depth, or -1 when none does.
                If Not VBLang.IsNothing(V71001) Then index = V71001.Index
        End Select

        Return index
    End Function

#End Region

#Region "Variablen F759e (Ordermuster für Satzart 700 oder 550: Index)"

    ''' <summary>
    ''' Builds the F759e set. BF and HF are read as Double, there is no AT entry, and no 300 lookup
    ''' is made, so I30 is "0" and the fifth indicator slot is "???".
    ''' </summary>
    Private Function Vars_F759e(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim index16 As Integer
        Dim index20 As Integer
        Dim index25 As Integer
        Dim index26 As Integer
        Dim index30 As Integer
        Dim index35 As Integer
        Dim index40 As Integer
        Dim index45 As Integer
        Dim index46 As Integer
        Dim index50 As Integer
        Dim index55 As Integer
        Dim index56 As Integer

        Dim index70 = VDIINDEX_F759e(V110, ordercode, "700")

        Dim BF As Double
        Dim HF As Double
        ' For the 700 row with index 1 the two columns are swapped, with sArray(2) becoming HF and
        ' sArray(3) becoming BF. Every other row uses sArray(2) for BF and sArray(3) for HF.
        If index70 = 1 Then
            HF = CType(V110.V700(index70).sArray(2), Double)
            BF = CType(V110.V700(index70).sArray(3), Double)
        Else
            BF = CType(V110.V700(index70).sArray(2), Double)
            HF = CType(V110.V700(index70).sArray(3), Double)
        End If
        ' T is read from the same 700 row as BF and HF but is converted to Integer rather than
        ' Double.
        Dim T = CType(V110.V700(index70).sArray(4), Integer)

        Dim VDIIndicator = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                         If(index16 > 0, index16.ToString("000"), "???"),
                                         If(index20 > 0, index20.ToString("000"), "???"),
                                         If(index25 > 0, index25.ToString("000"), "???"),
                                         If(index26 > 0, index26.ToString("000"), "???"),
                                         If(index30 > 0, index30.ToString("000"), "???"),
                                         If(index35 > 0, index35.ToString("000"), "???"),
                                         If(index40 > 0, index40.ToString("000"), "???"))
        Dim est As New Dictionary(Of String, String) From {
            {"BF", BF.ToString},
            {"HF", HF.ToString},
            {"T", T.ToString},
            {"I16", index16.ToString},
            {"I20", index20.ToString},
            {"I25", index25.ToString},
            {"I26", index26.ToString},
            {"I30", index30.ToString},
            {"I35", index35.ToString},
            {"I40", index40.ToString},
            {"I45", index45.ToString},
            {"I46", index46.ToString},
            {"I50", index50.ToString},
            {"I55", index55.ToString},
            {"I56", index56.ToString},
            {"I70", index70.ToString},
            {"VDIIND", VDIIndicator}}
        Return est
    End Function

    ''' <summary>
    ''' Same lookups as VDIINDEX_F756i, except that "300" always reads the F750e decor part with no
    ''' series check. L, F, M and S map to 1 to 4, and anything else gives -1.
    ''' </summary>
    Private Function VDIINDEX_F759e(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim index = -1

        Select Case Satzart
            Case "300"
                Select Case ordercode.Part(eOrderCodePart.F750e_Decor)
                    Case "L"
                        index = 1
                    Case "F"
                        index = 2
                    Case "M"
                        index = 3
                    Case "S"
                        index = 4
                End Select

            Case "700"
                ' Only width and height enter the range test below; a row matches on those two
                ' alone.
                Dim column1 As String = (ordercode.Width * 1000).ToString
                Dim column2 As String = (ordercode.Height * 1000).ToString
                Dim column3 As String = (ordercode.Depth * 1000).ToString

                Dim V700 As VDI100.VDI700 = Nothing
                If V110.V700.Any(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                                       AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax))) Then
                    V700 = V110.V700.First(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                                                                  AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax)))
                End If
                If Not VBLang.IsNothing(V700) Then index = V700.Index

            Case "710.01"
                ' The 710.01 branch mirrors F756i's, including its use of VDIINDEX_F725 for the
                ' parent 700 row and of the F725 depth part.
                Dim index700 = VDIINDEX_F725(V110, ordercode, "700")
                Dim column1 As String = CStr(VBLang.Choose(Array.IndexOf(Of String)(New String() {"", "1", "3", "4", "6", "8", "9"}, ordercode.Part(eOrderCodePart.F725_Depth)),
                                             "123", "148", "158", "198", "248", "298"))

                Dim V71001 As VDI100.VDI71001 = Nothing
                If V110(index700).V71001.Any(Function(x) x.Satzart = "710.01" _
                                                 AndAlso VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax)) Then
                    V71001 = V110(index700).V71001.First(Function(x) x.Satzart = "710.01" _
                                                 AndAlso VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax))
                End If
                If Not VBLang.IsNothing(V71001) Then index = V71001.Index
        End Select

        Return index
    End Function

#End Region

#Region "Variablen F756c (Ordermuster für Satzart 700 oder 550: Index)"

    ''' <summary>
    ''' Builds the F756c set from the 700 row alone. I30 and the fifth indicator slot come from
    ''' index30, which nothing assigns, so they read "0" and "???".
    ''' </summary>
    Private Function Vars_F756c(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim index16 As Integer
        Dim index20 As Integer
        Dim index25 As Integer
        Dim index26 As Integer
        Dim index30 As Integer
        Dim index35 As Integer
        Dim index40 As Integer
        Dim index45 As Integer
        Dim index46 As Integer
        Dim index50 As Integer
        Dim index55 As Integer
        Dim index56 As Integer

        Dim index70 = VDIINDEX_F756c(V110, ordercode, "700")

        Dim BF = CType(V110.V700(index70).sArray(2), Integer)
        Dim HF = CType(V110.V700(index70).sArray(3), Integer)
        Dim T = CType(V110.V700(index70).sArray(4), Integer)
        ' AT is 1 unless the matched 700 row has index 2, in which case it is 3.
        Dim AT As Double = 1
        If index70 = 2 Then AT = 3

        Dim VDIIndicator = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                         If(index16 > 0, index16.ToString("000"), "???"),
                                         If(index20 > 0, index20.ToString("000"), "???"),
                                         If(index25 > 0, index25.ToString("000"), "???"),
                                         If(index26 > 0, index26.ToString("000"), "???"),
                                         If(index30 > 0, index30.ToString("000"), "???"),
                                         If(index35 > 0, index35.ToString("000"), "???"),
                                         If(index40 > 0, index40.ToString("000"), "???"))
        Dim est As New Dictionary(Of String, String) From {
            {"BF", BF.ToString},
            {"HF", HF.ToString},
            {"T", T.ToString},
            {"AT", AT.ToString},
            {"I16", index16.ToString},
            {"I20", index20.ToString},
            {"I25", index25.ToString},
            {"I26", index26.ToString},
            {"I30", index30.ToString},
            {"I35", index35.ToString},
            {"I40", index40.ToString},
            {"I45", index45.ToString},
            {"I46", index46.ToString},
            {"I50", index50.ToString},
            {"I55", index55.ToString},
            {"I56", index56.ToString},
            {"I70", index70.ToString},
            {"VDIIND", VDIIndicator}}
        Return est
    End Function

    ''' <summary>
    ''' Handles only "300", via the F760c decor part with the same L/F/M/S to 1-4 mapping, and
    ''' "700", by width and height ranges. There is no 710.01 branch, so that Satzart returns -1.
    ''' </summary>
    Private Function VDIINDEX_F756c(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim index = -1

        Select Case Satzart
            Case "300"
                Select Case ordercode.Part(eOrderCodePart.F760c_Decor)
                    Case "L"
                        index = 1
                    Case "F"
                        index = 2
                    Case "M"
                        index = 3
                    Case "S"
                        index = 4
                End Select

            Case "700"
                Dim column1 As String = (ordercode.Width * 1000).ToString
                Dim column2 As String = (ordercode.Height * 1000).ToString
                Dim column3 As String = (ordercode.Depth * 1000).ToString

                Dim V700 As VDI100.VDI700 = Nothing
                If V110.V700.Any(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                                       AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax))) Then
                    V700 = V110.V700.First(Function(x) x.Satzart = "700" AndAlso (VBLang.interval(column1.ToDouble(), x.sArray(0).ToDouble, x.sArray(1).ToDouble, IntervalType.IncludeMinIncludeMax) _
                                                                  AndAlso VBLang.interval(column2.ToDouble(), x.sArray(2).ToDouble, x.sArray(3).ToDouble, IntervalType.IncludeMinIncludeMax)))
                End If
                If Not VBLang.IsNothing(V700) Then index = V700.Index
        End Select

        Return index
    End Function

#End Region

#Region "Variablen F736 ( Ordermuster für Satzart 700 oder 550: Index )"

    ''' <summary>
    ''' Builds the F736 set. VDIINDEX_F736 supplies the 700 index for BF, HF and T, and a 300 index
    ''' that feeds I30, the fifth indicator slot and FL2.
    ''' </summary>
    Private Function Vars_F736(ByVal V110 As VDI100.VDI110, ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim index16 As Integer
        Dim index20 As Integer
        Dim index25 As Integer
        Dim index26 As Integer
        Dim index30 As Integer
        Dim index35 As Integer
        Dim index40 As Integer
        Dim index45 As Integer
        Dim index46 As Integer
        Dim index50 As Integer
        Dim index55 As Integer
        Dim index56 As Integer

        Dim index70 = VDIINDEX_F736(V110, ordercode, "700")

        Dim index300 = VDIINDEX_F736(V110, ordercode, "300")

        Dim BF = CType(V110.V700(index70).sArray(2), Integer)
        Dim HF = CType(V110.V700(index70).sArray(3), Integer)
        Dim T = CType(V110.V700(index70).sArray(4), Integer)
        ' FL2 is a 0/1 flag set only when the 300 index equals 5. As a Double it is written to the
        ' dictionary as "0" or "1".
        Dim FL2 As Double = 0
        If index300 = 5 Then FL2 = 1

        ' Here the fifth slot reads index300, so a 300 index of 5 shows as "005", while an index
        ' of 0 or below shows "???".
        Dim VDIIndicator = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}",
                                         If(index16 > 0, index16.ToString("000"), "???"),
                                         If(index20 > 0, index20.ToString("000"), "???"),
                                         If(index25 > 0, index25.ToString("000"), "???"),
                                         If(index26 > 0, index26.ToString("000"), "???"),
                                         If(index300 > 0, index300.ToString("000"), "???"),
                                         If(index35 > 0, index35.ToString("000"), "???"),
                                         If(index40 > 0, index40.ToString("000"), "???"))
        Dim est As New Dictionary(Of String, String) From {
            {"BF", BF.ToString},
            {"HF", HF.ToString},
            {"T", T.ToString},
            {"FL2", FL2.ToString},
            {"I16", index16.ToString},
            {"I20", index20.ToString},
            {"I25", index25.ToString},
            {"I26", index26.ToString},
            {"I30", index300.ToString},
            {"I35", index35.ToString},
            {"I40", index40.ToString},
            {"I45", index45.ToString},
            {"I46", index46.ToString},
            {"I50", index50.ToString},
            {"I55", index55.ToString},
            {"I56", index56.ToString},
            {"I70", index70.ToString},
            {"VDIIND", VDIIndicator}}
        Return est
    End Function

#End Region

End Class
