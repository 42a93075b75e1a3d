' Builds VDI geometry data for one product part. The private index functions turn order-code
' options into numeric record indexes, and the Vars_ functions bundle those indexes with
' dimensions and colour into a string dictionary. CreateVDIGeometrie turns a geometry dictionary
' into indexes, uses them to pick data files under the product's folder, joins the files' lines
' and substitutes the variables into them. CheckV720 narrows the geometric-constant entries of the
' chosen 700 record, and its result names the first file that is read. Every lookup goes through
' the VDI110 object given to the constructor and kept in V110.
Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions.VBLang
Imports VDI.VDI100

Partial Public Class VDI_Part05
    Inherits VDI

#Region "private functions Pl18 CS02, BL"
    ''' <summary>
    ''' Returns the index for one record type, or -1 when that type has no case here (160, 250–360)
    ''' or an option value is not listed. Some unknown values throw NotSupportedException instead.
    ''' </summary>
    Private Function VDIINDEX_PL18_CS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer
        Dim VDIINDEX As Integer = -1
        Select Case recordType
            Case "160"
            Case "200"
                ' CO_01 is compared exactly, but CO_03 is upper-cased first, so "b00" and "B00"
                ' both match. For example, CO_01 "2" with CO_03 "B00" gives 4.
                Dim CO_01 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                Dim CO_03 As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                Select Case CO_01
                    Case "1"
                        ' An unlisted CO_03 is not an error here; it leaves the result at -1.
                        Select Case CO_03
                            Case "NONE"
                                VDIINDEX = 1
                            Case "B00"
                                VDIINDEX = 2
                        End Select
                    Case "2"
                        Select Case CO_03
                            Case "NONE"
                                VDIINDEX = 3
                            Case "B00"
                                VDIINDEX = 4
                        End Select
                    ' Only CO_01 values "1" and "2" are accepted; any other value throws.
                    Case Else
                        Throw New NotSupportedException
                End Select
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
                Dim CO_04 As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey.ToUpperInvariant
                Select Case CO_04
                    Case "0"
                        VDIINDEX = 1
                    Case "P1"
                        VDIINDEX = 2
                    Case Else
                        Throw New NotSupportedException
                End Select
            Case "450"
                ' String.Format with "{0}" turns a Nothing presentation into "", so a missing
                ' option is treated as empty and gives index 1.
                Dim CO_04 As String = String.Format("{0}", ordercode.GetPart("04").GetOption("02").CurrentPresentation)
                If CO_04 = "" Then
                    VDIINDEX = 1
                    Exit Select
                End If
                ' Calls this function again for record type 400 to choose the V400 entry, then
                ' takes the first V450 colour whose Presentation matches exactly. If nothing
                ' matches, the index falls back to 1.
                Dim index = V110.V400(VDIINDEX_PL18_CS(ordercode, "400")).V450.FirstOrDefault(Function(c) c.Presentation = CO_04)
                If index Is Nothing Then
                    VDIINDEX = 1
                Else
                    VDIINDEX = index.Index
                End If
            Case "460"
                ' This is compared case-sensitively against the list. An unlisted value leaves -1
                ' and does not throw.
                Dim CO_05 As String = String.Format("{0}", ordercode.GetPart("05").GetOption("01").CurrentPresentation)
                Select Case CO_05
                    Case "NONE"
                        VDIINDEX = 1
                    Case "W"
                        VDIINDEX = 2
                    Case "G"
                        VDIINDEX = 3
                End Select
            Case "700"
                'Variable
                Dim Vars As New Variables_700
                Vars.B = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                Vars.H = ordercode.GetPart("02").GetOption("02").CurrentPresentation
                Vars.TypComp = "90"
                'index
                Dim Index = V110.V700.SingleOrDefault(AddressOf Vars.Filter)
                If Index Is Nothing Then
                    Throw New NotSupportedException(String.Format("Size '{0}x{1}' is not supported!", Vars.B, Vars.H))
                End If
                VDIINDEX = Index.Index
        End Select
        Return VDIINDEX
    End Function
#End Region

#Region "public Pl18 WG, WGK, FT/ZG02, BL"
    ''' <summary>
    ''' Builds the variable set for a WG order. Only the 400, 450 and 700 indexes are set; every
    ''' other index stays at the Integer default of 0 in the string and the dictionary.
    ''' </summary>
    Private Function Vars_WG2014(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VDIINDEX160, VDIINDEX200, VDIINDEX250, VDIINDEX260, VDIINDEX300, VDIINDEX350, VDIINDEX360, VDIINDEX400, VDIINDEX450, VDIINDEX460, VDIINDEX500, VDIINDEX550, VDIINDEX560, VDIINDEX700, COLOR1 As Integer
        Dim VDIIND As String

        Dim REFSIG As Double
        Dim REFTIEFT As Double
        Dim REFHOEHE As Double
        Dim REFREFTIEFT As Double


        Dim RALFarbe As String = String.Empty

        ' The second dash-separated segment is taken as the colour, and a space is inserted after
        ' "RAL" if it is missing. For example, "P1-RAL9005" becomes "RAL 9005".
        If ordercode.GetPart(3).CurrentPresentation.StartsWith("P1-RAL") Then
            RALFarbe = ordercode.GetPart(3).CurrentPresentation.Split("-"c)(1)
            If Not RALFarbe.Contains("RAL ") Then
                RALFarbe = RALFarbe.Replace("RAL", "RAL ")
            End If
        End If

        ' Select Case True uses the first condition that holds, so an exact "WG" wins over the
        ' "-A2" and "-AL" checks. Anything else gives 0.
        Select Case True
            Case ordercode.GetPart(0).CurrentPresentation = "WG"
                VDIINDEX400 = 1
            Case ordercode.GetPart(0).CurrentPresentation.Contains("-A2")
                VDIINDEX400 = 2
            Case ordercode.GetPart(0).CurrentPresentation.Contains("-AL")
                VDIINDEX400 = 3
            Case Else
                VDIINDEX400 = 0
        End Select
        VDIINDEX450 = 1

        'Bem 02

        REFSIG = CDbl(ordercode.GetPart(1).GetOption(0).CurrentPresentation)
        ' CDbl parses with the thread's current culture, so the decimal separator in these
        ' presentations must match it.
        REFTIEFT = CDbl(ordercode.GetPart(1).GetOption(1).CurrentPresentation)

        'Select for Charge
        'if sig nach tief is mehre als 4 mil. 
        If REFSIG * REFTIEFT > 4000000 Then 'variante anhand von Großen gehäuses
            If REFSIG > REFTIEFT Then
                VDIINDEX700 = 2
            Else
                VDIINDEX700 = 3
            End If
        Else
            VDIINDEX700 = 1
        End If

        ' VDIIND is built from the final indexes. The width/depth halving below changes only the B
        ' and H values, not the indexes.
        VDIIND = CopyIndexToString(VDIINDEX160, VDIINDEX200, VDIINDEX250, VDIINDEX260, VDIINDEX300, VDIINDEX350, VDIINDEX360, VDIINDEX400, VDIINDEX450, VDIINDEX460, VDIINDEX500, VDIINDEX550, VDIINDEX560, VDIINDEX700)

        Dim Vars As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX160, VDIINDEX200, VDIINDEX250, VDIINDEX260, VDIINDEX300, VDIINDEX350, VDIINDEX360, VDIINDEX400, VDIINDEX450, VDIINDEX460, VDIINDEX500, VDIINDEX550, VDIINDEX560, VDIINDEX700)


        'Richtige Sig W
        REFHOEHE = REFSIG
        'Richtige Tief D
        REFREFTIEFT = REFTIEFT


        ' For an index of 2 (or 4), B becomes half of the value less 100. For example, 3000 gives
        ' (3000 − 100) / 2 = 1450. B1 and H1 still carry the unhalved sizes.
        If VDIINDEX700 = 2 Or VDIINDEX700 = 4 Then
            REFHOEHE = (REFSIG - 100) / 2
        End If

        If VDIINDEX700 = 3 Or VDIINDEX700 = 4 Then
            REFREFTIEFT = (REFTIEFT - 100) / 2
        End If

        COLOR1 = VDIINDEX450

        ' Dictionary.Add throws if a key already exists, so CopyIndexToDic must not produce B, H,
        ' B1, H1, FARBE1, VDIIND or RALFarbe. ToString follows the current culture, so 1450.5 may
        ' be written with a comma.
        Vars.Add("B", REFHOEHE.ToString)
        Vars.Add("H", REFREFTIEFT.ToString)
        Vars.Add("B1", REFSIG.ToString)
        Vars.Add("H1", REFTIEFT.ToString)
        Vars.Add("FARBE1", COLOR1.ToString)
        Vars.Add("VDIIND", VDIIND)
        Vars.Add("RALFarbe", RALFarbe)
        Return Vars
    End Function

    ''' <summary>
    ''' Builds the variable set for a WGK order. Width and height are not parsed directly; they come
    ''' from the V71011/V71012 tables of the 700 record. RALFarbe is returned empty, and the 400
    ''' index stays 0.
    ''' </summary>
    Private Function Vars_WGK2014(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim VDIINDEX160, VDIINDEX200, VDIINDEX250, VDIINDEX260, VDIINDEX300, VDIINDEX350, VDIINDEX360, VDIINDEX400, VDIINDEX450, VDIINDEX460, VDIINDEX500, VDIINDEX550, VDIINDEX560, VDIINDEX700, COLOR1 As Integer

        Dim RALFarbe As String = String.Empty
        ' VDIINDEX_WGK returns 1 for "700", and its 71011/71012 searches also use record 1, so the
        ' table lookups below read the same 700 record.
        VDIINDEX700 = VDIINDEX_WGK(ordercode, "700")
        Dim REFSIG As Double
        Dim REFTIEFT As Double
        Dim VDIINDEX71011 As Integer = VDIINDEX_WGK(ordercode, "71011")
        Dim VDIINDEX71012 As Integer = VDIINDEX_WGK(ordercode, "71012")

        ' An unmatched width or height gives index -1 from VDIINDEX_WGK, and that value is passed
        ' straight into these lookups.
        REFSIG = CDbl(V110(VDIINDEX700).V71011(VDIINDEX71011).Breite)
        REFTIEFT = CDbl(V110(VDIINDEX700).V71012(VDIINDEX71012).Hoehe)
        VDIINDEX450 = VDIINDEX_WGK(ordercode, "450")
        ' The colour index normally goes straight into FARBE1, but index 1 is replaced by 60.
        COLOR1 = VDIINDEX450
        'not RAL ---> RAL 7001
        If VDIINDEX450 = 1 Then COLOR1 = 60
        Dim VDIIND As String = CopyIndexToString(VDIINDEX160, VDIINDEX200, VDIINDEX250, VDIINDEX260, VDIINDEX300, VDIINDEX350, VDIINDEX360, VDIINDEX400, VDIINDEX450, VDIINDEX460, VDIINDEX500, VDIINDEX550, VDIINDEX560, VDIINDEX700)

        Dim Vars As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX160, VDIINDEX200, VDIINDEX250, VDIINDEX260, VDIINDEX300, VDIINDEX350, VDIINDEX360, VDIINDEX400, VDIINDEX450, VDIINDEX460, VDIINDEX500, VDIINDEX550, VDIINDEX560, VDIINDEX700)

        Vars.Add("B", REFSIG.ToString)
        Vars.Add("H", REFTIEFT.ToString)
        Vars.Add("FARBE1", COLOR1.ToString)
        Vars.Add("VDIIND", VDIIND)
        Vars.Add("RALFarbe", RALFarbe)


        Return Vars
    End Function

    ''' <summary>
    ''' Maps a record type to an index for WGK orders. Types 400, 450 and 700 give the fixed values
    ''' 1, 2 and 1. Types 71011 and 71012 search the size tables. Every other listed type returns
    ''' -1.
    ''' </summary>
    Private Function VDIINDEX_WGK(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, Satzart As String) As Integer

        Dim VDIINDEX As Integer = -1

        Dim Parts() As String = ordercode.GetPart(0).CurrentPresentation.Split("-"c)
        Dim Done As Boolean
        ' Done is set to True at the start of each pass, so the loop always runs exactly once.
        ' Continue Do jumps to the Until test and leaves the loop with the index still at -1.
        Do
            Done = True
            Select Case Satzart
                'Satzart     Entnommen aus ...   Bedeutung
                Case "160" '                    Substrattyp
                Case "200" '                    Schutzart, Hauptfunktion
                Case "250" '                    Schutzart, Zusatzfunktion (Flankenschutz)
                Case "260" '                    Schutzart, Zusatzfunktion (Glättefühler)
                Case "300" '                    Schichtdickenmessung (leitfähig)
                Case "350" '                    Schichtdickenmessung (Magnetinduktiv)
                Case "360" '                    Schichtdickenmessung (Rost/Phosphatierung)
                Case "400"
                    VDIINDEX = 1
                    'Bei RAL Farbe des Gehäuses empfehlen
                    'Überprüfen, ob RAL oder ML
                Case "450" '       Gehäusefarbe              Farben
                    VDIINDEX = 2
                    'bei nicht RAL VDI setzen (WG-1-2-3-5)
                Case "460" '       Gehäusematerial
                Case "500" '                    Standfuß (Plinte)
                Case "550"
                Case "560" '                    Standfuß-Farbe
                Case "700" '                    Geometrie
                    VDIINDEX = 1

                Case "71011" '       Breite
                    Dim Vars As New Variables_700
                    Dim Index700 As Integer = 1
                    ' Part 1 is expected as width x height. For "600x800", B is "600" and the
                    ' first V71011 entry accepted by Vars.Filter supplies the index. A
                    ' presentation without "x" makes the (1) split access throw.
                    Vars.B = ordercode.GetPart(1).CurrentPresentation.Split("x"c)(0)
                    Dim Index = V110(Index700).V71011.FirstOrDefault(AddressOf Vars.Filter)
                    If IsNothing(Index) = True Then Continue Do
                    VDIINDEX = Index.Index

                Case "71012" '       Höhe
                    Dim Vars As New Variables_700X
                    Dim Index700 As Integer = 1
                    ' The height token ("800" in the same example) is matched in V71012 through
                    ' Variables_700X. No match leaves -1.
                    Vars.H = ordercode.GetPart(1).CurrentPresentation.Split("x"c)(1)
                    Dim Result = V110(Index700).V71012.FirstOrDefault(AddressOf Vars.Filter)
                    If IsNothing(Result) = False Then
                        VDIINDEX = Result.Index
                    End If
            End Select
        Loop Until Done = True

        Return VDIINDEX

    End Function

#End Region

    ''' <summary>
    ''' Every index and table lookup in this class reads the V110 value set here.
    ''' </summary>
    Public Sub New(Value As VDI110)
        V110 = Value
    End Sub

    ''' <summary>
    ''' Looks up the data folder, turns the geometry dictionary into indexes, collects record file
    ''' names, then reads and combines those files. The result is a VDI_Geometrie with the variables
    ''' substituted.
    ''' </summary>
    Public Overrides Function CreateVDIGeometrie(_Ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As VDI_Geometrie

        Dim VDIDatensaetze As New List(Of String)
        Dim GeometrieDic As Dictionary(Of String, String) = Nothing


        Dim _ProductType As String = VDI_GetProductType(_Ordercode)
        ' Files are expected under the application startup folder in Data\VDI\<product type>.
        Dim FolderPath As String = Path.Combine(Path.Combine(ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IEnvironmentService).ApplicationStartupPath.FullName, "Data", "VDI"), _ProductType)

        Dim Index As New Dictionary(Of eVDIIndex, Integer)

        If _Ordercode.VDI800.Length > 0 Then
            'Beim Welle nach Fläche CS02
            Dim VDIIND As String = _Ordercode.VDI800
            Dim _Index800 = V110.V800(VDIIND)
        End If

        ' Parsing and formatting inside the Try use en-US, with "." as the decimal separator. The
        ' Finally block restores the caller's culture even when an exception occurs.
        Dim Language = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try

            ' An empty or missing dictionary skips all file work. Geo is only assigned further
            ' down, so in that case the method returns whatever Geo already held.
            GeometrieDic = GeoMetrie(_Ordercode, _Ordercode.VDI800)
            If IsNothing(GeometrieDic) = False AndAlso GeometrieDic.Count > 0 Then
                Index = CopyVarsToIndex(GeometrieDic)
                VDIDatensaetze = New List(Of String)
                'Add geometrische constanten
                Dim I700 As Integer = Index(eVDIIndex.I700)
                ' The Index indexer throws KeyNotFoundException if CopyVarsToIndex produced no
                ' I700 entry. A positive 700 index is needed before any V720 constant record is
                ' considered.
                If I700 > 0 Then
                    Dim I720 = CheckV720(Index)
                    If I720 > 0 Then
                        ' The constant record comes first, so its lines lead FileLines. Its file
                        ' name is the "00" value, then "-970-", then the first Verweis of the
                        ' selected V720 entry.
                        VDIDatensaetze.Add(String.Format("{0}-970-{1}", V110("00"), V110(I700).V720(I720).Verweis(0).ToString))
                    End If
                End If

                ' Getfiles adds the remaining records in its own order. That order matters,
                ' because a 900 record only matches a 970 file read earlier.
                VDIDatensaetze.AddRange(Getfiles(Index))

                Dim DataPath As String = String.Empty
                Dim DatatextPath As String = String.Empty
                Dim DatatextPath_NEx As String = String.Empty
                Dim FileLines As New List(Of String)
                Dim FileLines_NEx As New List(Of String)

                If VDIDatensaetze.Count > 0 Then
                    For Each VDIDatensatz As String In VDIDatensaetze
                        DataPath = Path.Combine(FolderPath, VDIDatensatz)
                        ' Record names with no file in the folder are skipped silently, as are
                        ' names starting with neither prefix.
                        If File.Exists(DataPath) = True Then
                            Select Case True
                                Case VDIDatensatz.StartsWith("05-970")
                                    DatatextPath = DataPath
                                    ' This position marks where the current file's lines begin, so
                                    ' the ;RFER; scan can skip the earlier files.
                                    Dim FirstLine_970 As Integer = FileLines.Count
                                    FileLines.AddRange(File.ReadAllLines(DataPath, System.Text.Encoding.GetEncoding("windows-1252")).ToList)
                                    ' FileLines accumulates across all 05-970 records, so this
                                    ' substitution covers every line gathered so far; the ;RFER;
                                    ' scan below covers only this file's lines.
                                    FileLines = ApplySurfaceAndColour(FileLines, GeometrieDic, _RalFarbe)

                                    ' geometrische konstanten Besonderheiten
                                    Dim geometriedata_NEx As New List(Of String)
                                    ' geometrische konstanten Besonderheiten erweiterung
                                    For Each FileLines_line In FileLines.Skip(FirstLine_970).ToList
                                        If FileLines_line.Contains(";RFER;") Then
                                            ' Field 16, the seventeenth semicolon field, names the
                                            ' referenced 970 file. The scan works on a ToList
                                            ' snapshot of this file's lines, so lines appended
                                            ' from referenced files are not scanned again and
                                            ' references do not chain.
                                            geometriedata_NEx.Add(String.Format(Path.Combine(FolderPath, String.Format("{0}-970-{1}", V110("00"), FileLines_line.Split(";"c)(16)))))

                                        End If
                                    Next
                                    For Each DatatextPath_T As String In geometriedata_NEx
                                        If File.Exists(DatatextPath_T) Then
                                            ' DatatextPath_T is already a full path. Path.Combine
                                            ' returns a rooted second argument unchanged, so the
                                            ' same file is read.
                                            Dim FileLines_T As List(Of String) = File.ReadAllLines(Path.Combine(FolderPath, DatatextPath_T), System.Text.Encoding.GetEncoding("windows-1252")).ToList
                                            'Ersetzung
                                            FileLines_T = ApplySurfaceAndColour(FileLines_T, GeometrieDic, _RalFarbe)
                                            FileLines.AddRange(FileLines_T)
                                        End If
                                    Next
                                ' A 900 record is a list of lines. Only lines starting with "920"
                                ' are used, and only when their fourth field occurs in the path of
                                ' the last 970 file read.
                                Case VDIDatensatz.StartsWith("05-900")
                                    Dim Lines_900 As String() = New String() {}
                                    Lines_900 = File.ReadAllLines(DataPath, System.Text.Encoding.GetEncoding("windows-1252"))
                                    For Each Line_900 In Lines_900
                                        If Line_900.StartsWith("920") = True Then
                                            If DatatextPath.Contains(Line_900.Split(";"c)(3)) = True Then
                                                ' The matching 920 line is placed ahead of all lines
                                                ' gathered so far. If several lines match, the later
                                                ' ones end up in front of the earlier ones.
                                                Dim FileLines_900 As New List(Of String) From {Line_900}
                                                FileLines_900.AddRange(FileLines.ToList)
                                                FileLines = FileLines_900

                                                ' Field 2 names a further 05-970 file. Its lines get
                                                ' the same colour substitution and are appended at
                                                ' the end.
                                                DatatextPath_NEx = Path.Combine(FolderPath, "05-970-{0}".Replace("{0}", Line_900.Split(";"c)(2)))
                                                If File.Exists(DatatextPath_NEx) = True Then
                                                    If File.Exists(DatatextPath_NEx) = True Then
                                                        FileLines_NEx = File.ReadAllLines(DatatextPath_NEx, System.Text.Encoding.GetEncoding("windows-1252")).ToList
                                                        'Ersetzung
                                                        FileLines_NEx = ApplySurfaceAndColour(FileLines_NEx, GeometrieDic, _RalFarbe)
                                                        FileLines.AddRange(FileLines_NEx.ToList)
                                                    End If
                                                End If
                                            End If

                                        End If
                                    Next


                            End Select
                        End If
                    Next
                    ' Variable substitution runs once over the fully assembled line list, after
                    ' all files are joined.
                    Geo = New VDI_Geometrie(ReplaceVars(FileLines, GeometrieDic))

                End If
            End If

        Catch ex As Exception
            Throw ex

        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = Language
        End Try
        Return Geo
    End Function

    ''' <summary>
    ''' Picks one geometric-constant entry from the V720 list of the chosen 700 record and returns
    ''' its Index, or -1 when none remain.
    ''' </summary>
    Protected Overrides Function CheckV720(Index As Dictionary(Of eVDIIndex, Integer)) As Integer

        Dim _Index As Integer
        ' Index is stored in _CheckV720Index before the filter queries are built. The queries are
        ' lazy and run only when Count or (0) enumerates them.
        _CheckV720Index = Index
        Dim I700 As Integer = Index(eVDIIndex.I700)

        ' Nothing entries are dropped here, so later filters see only real entries.
        Dim FilteredVDI720 = From p In V110(I700).V720 Where p IsNot Nothing

        If IsNothing(FilteredVDI720) Then
            _Index = -1
        Else
            Select Case True
                ' Each stage follows the same rule. It filters only when the requested index is
                ' positive and more than one remaining entry has a positive Verweis in that
                ' stage's slot. Slot 1 goes with 160, 2 with 200, 3 with 250, 4 with 260, 5 with
                ' 300, 6 with 350 and 7 with 360.
                Case FilteredVDI720.Count > 1 AndAlso Index(eVDIIndex.I160) > 0
                    If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(1) > 0).Count > 1 Then
                        FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_160)
                    End If
            End Select
            Select Case True
                ' The 250 and 260 stages run only after the 200 filter has narrowed the list. For
                ' example, with three entries, two with Verweis(2) > 0 and I200 = 1, the 200
                ' filter runs; if it leaves one entry, the 250 count is at most one and no further
                ' filter applies.
                Case Index(eVDIIndex.I200) > 0
                    If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(2) > 0).Count > 1 Then
                        FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_200)
                        Select Case True
                            Case Index(eVDIIndex.I250) > 0
                                If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(3) > 0).Count > 1 Then
                                    FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_250)
                                End If
                        End Select
                        Select Case True
                            Case Index(eVDIIndex.I260) > 0
                                If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(4) > 0).Count > 1 Then
                                    FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_260)
                                End If
                        End Select
                    End If


            End Select
            Select Case True
                ' The 350 and 360 stages likewise depend on the 300 filter having been applied.
                Case Index(eVDIIndex.I300) > 0
                    If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(5) > 0).Count > 1 Then
                        FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_300)
                        Select Case True
                            Case Index(eVDIIndex.I350) > 0
                                If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(6) > 0).Count > 1 Then
                                    FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_350)
                                End If
                        End Select
                        Select Case True
                            Case Index(eVDIIndex.I360) > 0
                                If FilteredVDI720.Where(Function(p) p IsNot Nothing AndAlso p.Verweis(7) > 0).Count > 1 Then
                                    FilteredVDI720 = FilteredVDI720.Where(AddressOf CheckV720_Equality_360)
                                End If
                        End Select
                    End If
            End Select

            ' If the filters remove every entry, -1 is returned and CreateVDIGeometrie adds no
            ' constant record. Otherwise the first remaining entry wins.
            If IsNothing(FilteredVDI720) OrElse FilteredVDI720.Count = 0 Then
                _Index = -1
            Else
                _Index = FilteredVDI720(0).Index
            End If

        End If

        Return _Index

    End Function

End Class
