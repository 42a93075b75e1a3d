' Builds the VDI geometry for a device from the data set held in V110. The index helpers match the
' order code's option presentations against 160, 300 or 700 records and return a record index, or
' -1 when nothing matches. The Vars_ helpers turn a 700 index into a variable dictionary carrying
' BF, HF, T and VDIIND. CreateVDIGeometrie collects the geometry variables and lets CheckV720 pick
' one 720 entry that names the first 970 drawing file. It then reads the 970 and 90 files from the
' product folder, merges their lines and replaces variables. The constructor must run first
' because every lookup reads V110.
Option Strict Off
Option Explicit On

Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.ProductGroup.Interfaces
Imports System.IO
Imports System.Text

Imports Tools.Interchange

Partial Public Class VDI_Part10
	Inherits VDI

#Region "New GeoMetrie"
    ''' <summary>
    ''' For "160", maps the presentation of option 03/01 to 1 for "R" and 2 for "L"; any other
    ''' value, and any record type other than "160" or "700", leaves -1.
    ''' </summary>
    Private Function VDIINDEX_DCA(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer
        Dim l_VDIINDEX As Integer = -1
        ' The Do block runs exactly once, because Exit Do leaves it and the Loop While condition
        ' is always false.
        Do
            Select Case recordType
                Case "160"

                    Dim covering As String = ordercode.GetOptionByReference("03", "01").CurrentPresentation
                    Select Case covering
                        Case "R"
                            l_VDIINDEX = 1
                        Case "L"
                            l_VDIINDEX = 2
                    End Select
                Case "700"

                    Dim V13x As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim V14x As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    ' Column 18 is always matched against this fixed text, so only 700 records
                    ' carrying exactly "697.5" there can be chosen.
                    Dim V18x As String = "697.5"

                    Dim V700 As VDI100.VDI700 = Nothing
                    ' Any only checks column 13; the match itself needs columns 13, 14 and 18 to
                    ' agree, and FirstOrDefault takes the first such record or Nothing.
                    If V110.V700.Any(Function(p) p.V(13) = V13x) Then
                        V700 = V110.V700.FirstOrDefault(Function(p) p.V(13) = V13x AndAlso p.V(14) = V14x AndAlso p.V(18) = V18x)
                    End If
                    If Not V700.IsNothing Then
                        l_VDIINDEX = V700.Index
                    End If
            End Select
            Exit Do
        Loop While 42 = 21
        Return l_VDIINDEX
    End Function

    ''' <summary>
    ''' Returns Nothing when no 700 record matches options 02/01 to 02/03, so callers must handle a
    ''' missing dictionary.
    ''' </summary>
    Private Function Vars_MFP(ByVal ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim Vars As String
        Dim l_VDIINDEX_MFP As Integer
        Dim l_Dic As Dictionary(Of String, String) = Nothing
        ' All of these are still their default 0 when handed to CopyIndexToString and
        ' CopyIndexToDic; only the 700 index carries a value.
        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer

        l_VDIINDEX_MFP = VDIINDEX_MFP(ordercode, "700")

        Dim BF As Double
        Dim HF As Double
        Dim T As Double

        Vars = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, l_VDIINDEX_MFP, 0)
        ' The dictionary is created only inside this branch, so an index of -1 yields Nothing
        ' rather than an empty dictionary.
        If l_VDIINDEX_MFP > 0 Then

            ' Columns 2 to 4 of the matched 700 record are converted with CInt, so any fractional
            ' part is rounded to a whole number before being stored as Double; with the en-US
            ' culture set by the caller, "40" becomes the text "40" again.
            BF = CInt(V110.V700(l_VDIINDEX_MFP).sArray(2))
            HF = CInt(V110.V700(l_VDIINDEX_MFP).sArray(3))
            T = CInt(V110.V700(l_VDIINDEX_MFP).sArray(4))

            l_Dic = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, l_VDIINDEX_MFP, 0)
            l_Dic.Add("BF", BF.ToString)
            l_Dic.Add("HF", HF.ToString)
            l_Dic.Add("T", T.ToString)
            l_Dic.Add("VDIIND", Vars)

        End If
        Return l_Dic
    End Function

    ''' <summary>
    ''' For "300", option 01/03 maps "L", "F", "M" and "S" to 1 to 4; for "700", a record must match
    ''' options 02/01, 02/02 and 02/03 in columns 13, 14 and 15.
    ''' </summary>
    Private Function VDIINDEX_MFP(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer
        Dim l_VDIINDEX As Integer = -1
        Do
            Select Case recordType
                Case "300"

                    Dim covering As String = ordercode.GetOptionByReference("01", "03").CurrentPresentation
                    Select Case covering
                        Case "L"
                            l_VDIINDEX = 1
                        Case "F"
                            l_VDIINDEX = 2
                        Case "M"
                            l_VDIINDEX = 3
                        Case "S"
                            l_VDIINDEX = 4
                    End Select

                Case "700"
                    Dim V130 As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim V140 As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim V150 As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation

                    Dim V700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p.V(13) = V130) Then
                        V700 = V110.V700.FirstOrDefault(Function(p) p.V(13) = V130 AndAlso p.V(14) = V140 AndAlso p.V(15) = V150)
                    End If
                    If Not V700.IsNothing Then
                        l_VDIINDEX = V700.Index
                    End If
            End Select
            Exit Do
        Loop While 42 = 21
        Return l_VDIINDEX
    End Function

    ''' <summary>
    ''' Unlike Vars_MFP, this always returns a dictionary from CopyIndexToDic; BF, HF, T and VDIIND
    ''' are added only when a 700 record matched.
    ''' </summary>
    Private Function Vars_MFPCR(ByVal ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim Vars As String
        Dim l_VDIINDEX_MFPCR As Integer
        Dim l_Dic As Dictionary(Of String, String)
        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer

        l_VDIINDEX_MFPCR = VDIINDEX_MFPCR(ordercode, "700")

        Dim BF As Double
        Dim HF As Double
        Dim T As Double

        Vars = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, l_VDIINDEX_MFPCR, 0)
        l_Dic = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, l_VDIINDEX_MFPCR, 0)

        If l_VDIINDEX_MFPCR > 0 Then

            BF = CInt(V110.V700(l_VDIINDEX_MFPCR).sArray(2))
            HF = CInt(V110.V700(l_VDIINDEX_MFPCR).sArray(3))
            T = CInt(V110.V700(l_VDIINDEX_MFPCR).sArray(4))

            l_Dic.Add("BF", BF.ToString)
            l_Dic.Add("HF", HF.ToString)
            l_Dic.Add("T", T.ToString)
            l_Dic.Add("VDIIND", Vars)

        End If
        Return l_Dic
    End Function

    ''' <summary>
    ''' Handles only "700", with the same three-column match as VDIINDEX_MFP; any other record type
    ''' returns -1.
    ''' </summary>
    Private Function VDIINDEX_MFPCR(ByVal ordercode As IOrderCode, ByVal recordType As String) As Integer
        Dim l_VDIINDEX As Integer = -1
        Do
            Select Case recordType
                Case "700"
                    Dim V130 As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim V140 As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim V150 As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation

                    Dim V700 As VDI100.VDI700 = Nothing
                    If V110.V700.Any(Function(p) p.V(13) = V130) Then
                        V700 = V110.V700.FirstOrDefault(Function(p) p.V(13) = V130 AndAlso p.V(14) = V140 AndAlso p.V(15) = V150)
                    End If
                    If Not V700.IsNothing Then
                        l_VDIINDEX = V700.Index
                    End If
            End Select
            Exit Do
        Loop While 42 = 21
        Return l_VDIINDEX
    End Function

#End Region

    ''' <summary>
    ''' Stores the data set that every index lookup, file name and CheckV720 filter reads.
    ''' </summary>
    Public Sub New(Value As VDI100.VDI110)
        Me.V110 = Value
    End Sub

    ''' <summary>
    ''' Returns Geo; when no variables or no files are found, Geo is left unchanged and whatever it
    ''' already holds is returned.
    ''' </summary>
    Public Overrides Function CreateVDIGeometrie(ByVal _Ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As VDI_Geometrie

        ' Geometriestrings anlegen
        Dim tmp As New List(Of String)
        Dim DicGeo As Dictionary(Of String, String) = Nothing
        Dim VDI110Dir As String
        Dim ProductType As String = VDI_GetProductType(_Ordercode)     ' zählt ob das Gerät in der DB sonnst mit RangeType machen

        ' Files are looked up under Data\VDI\<product type> below the application start path.
        VDI110Dir = IO.Path.Combine(IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data", "VDI"), ProductType)

        Dim Index As Dictionary(Of eVDIIndex, Integer) = New Dictionary(Of eVDIIndex, Integer) ' Die GEO Daten Sammeln
        If _Ordercode.VDI800.Length > 0 Then
            Dim geoDaten800 = V110.V800(_Ordercode.VDI800) ' Geo-Daten einlesen, wenn ein Nominalmaß oder Nenngröße dafür vorhanden ist
        End If

        Dim Lang = Threading.Thread.CurrentThread.CurrentCulture
        ' The thread culture is switched to en-US for the whole build so that number text is
        ' written and read with a dot separator; Finally restores it even when an exception is
        ' raised.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")

        Try
            DicGeo = GeoMetrie(_Ordercode, _Ordercode.VDI800)
            ' An empty or missing variable dictionary skips all file work.
            If DicGeo.IsNothing OrElse DicGeo.Count <= 0 Then
            Else
                Index = CopyVarsToIndex(DicGeo)
                '       Neue Dateiliste sammeln

                tmp = New List(Of String)

                ' A 700 index of 0 or less means no 720 choice and no leading 970 file.
                Dim SAR As Integer = Index(eVDIIndex.I700)
                If SAR > 0 Then     ' VDIINDEX für 700
                    Dim VDI720Index As Integer = CheckV720(Index)
                    If VDI720Index > 0 Then
                        ' The 970 file chosen through 720 is added first, so the 970 branch below
                        ' runs before any 90 file and sets OpenAsset, which the 90 branch matches
                        ' against.
                        tmp.Add(String.Format("{0}-970-{1}", V110.Blatt, V110.V700(SAR).V720(VDI720Index).Verweis(0).ToString))
                    End If
                End If

                ' Getfiles supplies the remaining file names; the loop processes them in list
                ' order.
                tmp.AddRange(Getfiles(Index))


                Dim FilePath As String = String.Empty       'Pfad zu Datei
                Dim OpenAsset As String = String.Empty      '970 zur 90 Zeichnung
                Dim VDI90File As String = String.Empty
                Dim OpenAssets As New List(Of String)    'Liste aller 970 zur 90
                Dim VDI90Assets As New List(Of String)

                If (tmp.Count > 0) Then
                    For Each Item As String In tmp ' Dateien abarbeiten
                        FilePath = IO.Path.Combine(VDI110Dir, Item)
                        If File.Exists(FilePath) Then
                            Select Case True

                                ' A 970 drawing: its lines are read as windows-1252, surfaces and
                                ' colours are applied, and then every file it references is
                                ' appended.
                                Case Item.StartsWith(V110.Blatt & "-970") ' Maßzeichnung abarbeiten
                                    OpenAsset = FilePath
                                    VDI90Assets.AddRange(File.ReadAllLines(FilePath, System.Text.Encoding.GetEncoding("windows-1252")).ToList)
                                    VDI90Assets = ApplySurfaceAndColour(VDI90Assets, DicGeo, _RalFarbe)

                                    ' VDI 970 Dateien füf VDI90

                                    Dim ListOfVars As New List(Of String)
                                    ' Lines containing ";RFER;" name another 970 file in field 16;
                                    ' the scan covers everything accumulated so far, including
                                    ' lines from earlier 970 files.
                                    For Each V As String In VDI90Assets
                                        If V.Contains(";RFER;") Then
                                            ListOfVars.Add(String.Format(Path.Combine(VDI110Dir, String.Format("{0}-970-{1}", V110.Blatt, V.Split(";")(16)))))
                                        End If
                                    Next

                                    ' Referenced files that do not exist are silently skipped.
                                    For Each VARsFile As String In ListOfVars
                                        If File.Exists(VARsFile) Then
                                            Dim VGP As List(Of String) = File.ReadAllLines(Path.Combine(VDI110Dir, VARsFile), System.Text.Encoding.GetEncoding("windows-1252")).ToList
                                            VGP = ApplySurfaceAndColour(VGP, DicGeo, _RalFarbe)
                                            VDI90Assets.AddRange(VGP)
                                        End If
                                    Next
                                ' A 90 drawing contributes only its "920" lines, whose field 3
                                ' must occur in the path of the last 970 file opened.
                                Case Item.StartsWith(V110.Blatt & "-90") ' VDI 90 Dateien abarbeiten

                                    Dim VGP90 As List(Of String)
                                    Dim VGP970 As List(Of String)

                                    Dim VARsFile As String() = New String() {} ' Die Datei mit den VARs


                                    For Each Line As String In File.ReadAllLines(FilePath, Encoding.GetEncoding("windows-1252"))
                                        If Line.StartsWith("920") AndAlso OpenAsset.Contains(Line.Split(";")(3)) Then
                                            ' The matching 920 line is put in front of all
                                            ' collected lines by building a new list that starts
                                            ' with it.
                                            VGP90 = New List(Of String) From {Line}
                                            VGP90.AddRange(VDI90Assets.ToList)
                                            VDI90Assets = VGP90
                                            ' Field 2 of the 920 line names a further 970 file,
                                            ' whose adjusted lines are appended at the end.
                                            VDI90File = Path.Combine(VDI110Dir, V110.Blatt & "-970-{0}".Replace("{0}", Line.Split(";")(2)))

                                            If File.Exists(VDI90File) AndAlso File.Exists(VDI90File) Then

                                                VGP970 = File.ReadAllLines(VDI90File, System.Text.Encoding.GetEncoding("windows-1252")).ToList
                                                VGP970 = ApplySurfaceAndColour(VGP970, DicGeo, _RalFarbe)

                                                VDI90Assets.AddRange(VGP970.ToList)
                                            End If
                                        End If
                                    Next
                            End Select
                        End If
                    Next
                    ' Variables from DicGeo are substituted into the merged lines only after every
                    ' file has been processed, so values also reach lines appended by later files.
                    Geo = New VDI_Geometrie(ReplaceVars(VDI90Assets, DicGeo))
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Lang
        End Try
        Return Geo
    End Function


    ''' <summary>
    ''' Narrows the 720 entries of the selected 700 record step by step and returns the Index of the
    ''' first survivor, or -1 when none remain; Index must contain I700, I160, I200, I300, I350,
    ''' I400, I450 and I500, or the dictionary lookup throws.
    ''' </summary>
    Protected Overrides Function CheckV720(ByVal Index As Dictionary(Of eVDIIndex, Integer)) As Integer

        Dim SARIndex As Integer = Index(eVDIIndex.I700)
        ' Null slots are dropped first; the later Where calls are lazy and are re-evaluated at
        ' each Count.
        Dim V720Lis As IEnumerable(Of VDI100.VDI720) = V110.V700(SARIndex).V720.Where(Function(p) Not p Is Nothing)
        Dim l_VDI720Index As Integer

        If V720Lis.Count = 0 Then
            l_VDI720Index = -1
        Else
            If V720Lis Is Nothing Then
                l_VDI720Index = -1
            Else

                ' The guide filter applies only when more than one entry remains and more than one
                ' of them has a nonzero Verweis(1).
                If V720Lis.Count > 1 Then ' Nicht eindeutige Füh¼rung berücksichtigen
                    If Index(eVDIIndex.I160) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(1) > 0).Count > 1 Then ' Schiebehaube berücksichtiument 

                        ' Removes the entries whose Verweis(1) equals column 6 of the chosen 160
                        ' record; for example, with a column value of 2 and entries referencing 1
                        ' and 2, only the entry with 1 remains.
                        V720Lis = V720Lis.Where(Function(p) p.Verweis(1) <> CInt(V110.V160(Index(eVDIIndex.I160)).sArray(6)))

                    End If
                End If

                ' The spring filter compares Verweis(2) with column 7 of the chosen 200 record,
                ' and only when more than one entry has a nonzero Verweis(2).
                If Index(eVDIIndex.I200) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(2) > 0).Count > 1 Then ' Art der Feder
                    V720Lis = V720Lis.Where(Function(p) p.Verweis(2) <> CInt(V110.V200(Index(eVDIIndex.I200)).sArray(7)))

                End If
                If V720Lis.Count = 0 Then
                    l_VDI720Index = -1 ' ehr unwahrscheinlich
                Else

                    ' The back-pressure filter uses Verweis(5) and column 10 of the 300 record;
                    ' the insulation filter on Verweis(6) runs only inside it, so it is skipped
                    ' when this one does not apply.
                    If Index(eVDIIndex.I300) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(5) > 0).Count > 1 Then ' Gegendruck

                        V720Lis = V720Lis.Where(Function(p) p.Verweis(5) <> CInt(V110.V300(Index(eVDIIndex.I300)).sArray(10)))

                        If Index(eVDIIndex.I350) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(6) > 0).Count > 1 Then ' Dämmung

                            V720Lis = V720Lis.Where(Function(p) p.Verweis(6) <> CInt(V110.V350(Index(eVDIIndex.I350)).sArray(3)))

                        End If

                    End If

                    If V720Lis.Count = 0 Then
                        l_VDI720Index = -1 ' ehr unwahrscheinlich
                    Else

                        ' Verweis(8) is compared with column 2 of the 400 record, and only then
                        ' Verweis(9) with column 2 of the 450 record.
                        If Index(eVDIIndex.I400) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(8) > 0).Count > 1 Then ' Dämmung Gegendruck

                            V720Lis = V720Lis.Where(Function(p) p.Verweis(8) <> CInt(V110.V400(Index(eVDIIndex.I400)).sArray(2)))

                            If Index(eVDIIndex.I450) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(9) > 0).Count > 1 Then ' Dämmung Schiebehaube

                                V720Lis = V720Lis.Where(Function(p) p.Verweis(9) <> CInt(V110.V450(Index(eVDIIndex.I450)).sArray(2)))

                            End If

                        End If

                        If V720Lis.Count = 0 Then
                            l_VDI720Index = -1 ' ehr unwahrscheinlich

                        Else
                            ' The last filter compares Verweis(11) with column 15 of the chosen
                            ' 500 record.
                            If Index(eVDIIndex.I500) > 0 AndAlso V720Lis.Where(Function(p) Not p Is Nothing AndAlso p.Verweis(11) > 0).Count > 1 Then ' Strahlluftschutz

                                V720Lis = V720Lis.Where(Function(p) p.Verweis(11) <> CInt(V110.V500(Index(eVDIIndex.I500)).sArray(15)))

                            End If

                        End If
                        If V720Lis Is Nothing OrElse V720Lis.Count = 0 Then
                            l_VDI720Index = -1  ' ehr unwahrscheinlich
                        Else
                            ' When several entries survive every filter, the first in list order
                            ' wins.
                            l_VDI720Index = V720Lis(0).Index
                        End If

                    End If

                End If
            End If
        End If

        Return l_VDI720Index
    End Function
End Class
