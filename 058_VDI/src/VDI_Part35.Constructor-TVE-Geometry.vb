' Turns an order code for the TVE variant into a geometry description built from text fragment
' files of VDI part 35 sheet data. Vars_TVE resolves each order-code option to a record index
' through VDIINDEX_TVE, which hands types 300 and 500 to two helpers. It then reads dimensions
' from the matching 700 record, derives flags, and returns everything as name-to-text pairs.
' CreateVDIGeometrie gets such variables from GeoMetrie and converts them back to indices. It
' collects fragment file names, reads the files as windows-1252 from Data/VDI/<product type> under
' the startup path, substitutes the variables and wraps the lines in a VDI_Geometrie, switching
' the thread culture to en-US meanwhile.
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.ProductGroup.Interfaces


Partial Public Class VDI_Part35
    Inherits VDI

    ''' <summary>
    ''' Every lookup in this class reads Me.V110, so the sheet 110 data given here must hold the
    ''' V160 to V800 tables the other methods query.
    ''' </summary>
    Public Sub New(Value As VDI100.VDI110)
        Me.V110 = Value
    End Sub

    ''' <summary>
    ''' Dictionary.Add throws ArgumentException on a duplicate key, so none of the names added below
    ''' may already be among the keys that CopyIndexToDic returns.
    ''' </summary>
    Private Function Vars_TVE(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        'GET INDEX für Blatt 110
        Dim V160 As Integer = VDIINDEX_TVE(ordercode, "160")
        ' Each lookup stands alone, so their order does not matter; 350 and 550 resolve their
        ' parent 300 or 500 record again inside VDIINDEX_TVE. Types 250, 260, 360, 450 and 460
        ' come back as -1.
        Dim V200 As Integer = VDIINDEX_TVE(ordercode, "200")
        Dim V250 As Integer = VDIINDEX_TVE(ordercode, "250")
        Dim V260 As Integer = VDIINDEX_TVE(ordercode, "260")
        Dim V300 As Integer = VDIINDEX_TVE(ordercode, "300")
        Dim V350 As Integer = VDIINDEX_TVE(ordercode, "350")
        Dim V360 As Integer = VDIINDEX_TVE(ordercode, "360")
        Dim V400 As Integer = VDIINDEX_TVE(ordercode, "400")
        Dim V450 As Integer = VDIINDEX_TVE(ordercode, "450")
        Dim V460 As Integer = VDIINDEX_TVE(ordercode, "460")
        Dim V500 As Integer = VDIINDEX_TVE(ordercode, "500")
        Dim V550 As Integer = VDIINDEX_TVE(ordercode, "550")
        ' V650 gets no lookup and keeps its default of 0 in both the index string and the
        ' dictionary.
        Dim V650 As Integer
        Dim V700 As Integer = VDIINDEX_TVE(ordercode, "700")

        ' The index string and the dictionary come from the same fourteen indices plus a trailing
        ' 0, so they always agree; the string is stored under VDIIND.
        Dim VDIINDEX As String = CopyIndexToString(V160, V200, V250, V260, V300, V350, V360, V400, V450, V460, V500, V550, V650, V700, 0)
        Dim ReturnValue As Dictionary(Of String, String) = CopyIndexToDic(V160, V200, V250, V260, V300, V350, V360, V400, V450, V460, V500, V550, V650, V700, 0)

        Dim D2 As Double
        Dim D3 As Double
        Dim D4 As Double
        Dim KB As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim L3 As Double
        Dim L4 As Double
        Dim A As Double
        Dim N As Double
        Dim NW As Double
        Dim D As Integer
        Dim DL As Integer
        Dim KD As Integer

        Dim FARBE1 As Integer

        'Ermitteln Nennweit 4.11
        NW = VdiRWert("700", V700, 7)
        ' All ten dimensions come from table 730 of the resolved 700 record, with first argument 1
        ' and increasing positions 4 to 13. If V700 is -1 because the lookup failed, these reads
        ' receive that value unchanged.
        D2 = VdiIWert("700", V700, "730", 1, 4)
        D3 = VdiIWert("700", V700, "730", 1, 5)
        D4 = VdiIWert("700", V700, "730", 1, 6)
        L1 = VdiIWert("700", V700, "730", 1, 7)
        L2 = VdiIWert("700", V700, "730", 1, 8)
        L3 = VdiIWert("700", V700, "730", 1, 9)
        L4 = VdiIWert("700", V700, "730", 1, 10)
        A = VdiIWert("700", V700, "730", 1, 11)
        N = VdiIWert("700", V700, "730", 1, 12)
        KB = VdiIWert("700", V700, "730", 1, 13)

        ' A cladding index of 1 gives D=0 and KD=1, and 2 gives D=1 and KD=0. Any other index,
        ' including -1, leaves both at their default 0.
        If V160 = 1 Then
            D = 0
            KD = 1
        End If

        If V160 = 2 Then
            D = 1
            KD = 0
        End If

        ' FARBE1 takes a fixed code for material indices 1 to 3; every other index leaves it at 0.
        If V200 = 1 Then
            FARBE1 = 228
        End If

        If V200 = 2 Then
            FARBE1 = 364
        End If

        If V200 = 3 Then
            FARBE1 = 201
        End If

        ' DL is 1 only for drive index 1 together with 350 index 2; every other combination,
        ' including drive index 2, leaves it 0.
        If V300 = 1 And V350 = 1 Then
            DL = 0
        End If

        If V300 = 1 And V350 = 2 Then
            DL = 1
        End If

        If V300 = 2 Then
            DL = 0
        End If

        'neue Maße eintragen
        ReturnValue.Add("D2", D2.ToString)
        ' Double.ToString follows the thread culture, so the decimal separator here depends on it;
        ' CreateVDIGeometrie sets en-US while it builds a geometry.
        ReturnValue.Add("D3", D3.ToString)
        ReturnValue.Add("D4", D4.ToString)

        ReturnValue.Add("KB", KB.ToString)
        ReturnValue.Add("L1", L1.ToString)
        ReturnValue.Add("L2", L2.ToString)
        ReturnValue.Add("L3", L3.ToString)
        ReturnValue.Add("L4", L4.ToString)
        ReturnValue.Add("A", A.ToString)
        ReturnValue.Add("N", N.ToString)

        ReturnValue.Add("NW", NW.ToString)

        ReturnValue.Add("D", D.ToString)
        ReturnValue.Add("DL", DL.ToString)
        ReturnValue.Add("KD", KD.ToString)

        ReturnValue.Add("FARBE1", FARBE1.ToString)

        ReturnValue.Add("VDIIND", VDIINDEX)

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Maps one record type to its 1-based index in the sheet data. Sources: 160, 200 and 300 from
    ''' part 01 options 01-03, 350 from part 03, 400 and 700 from part 02 option 01, 500 from part
    ''' 04, 550 from part 05. Types 250, 260, 360, 450 and 460 always return -1. An option that
    ''' no 160, 200, 300, 400 or 500 record holds throws NotSupportedException.
    ''' </summary>
    Private Function VDIINDEX_TVE(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, recordType As String) As Integer


        ' -1 is what the caller sees for the types with empty cases, and for any failure other
        ' than NotSupportedException, which the second Catch swallows.
        Dim ReturnValue As Integer = -1

        Try

            Select Case recordType

                Case "160"
                    Dim Tmp As String = ordercode.GetPart("01").GetOption("01").CurrentPresentation
                    ' An empty presentation searches for "[ ]"; otherwise the value is bracketed,
                    ' so "K" searches for "[K]" inside the CreateVerweis text of each record's
                    ' V920, and the first match wins.
                    Dim Suchstring As String = VBLang.IIf(String.IsNullOrEmpty(Tmp), "[ ]", String.Format("[{0}]", Tmp)).ToString
                    Dim V160 As VDI100.VDI060 = (From V As VDI100.VDI060 In Me.V110.V160 Where CreateVerweis(V.V920).Contains(Suchstring)).FirstOrDefault
                    If V160 Is Nothing Then
                        Throw New NotSupportedException(String.Format("cladding '{0}' is not supported!", Tmp))
                    End If
                    ReturnValue = V160.Index

                Case "200"
                    Dim Tmp As String = ordercode.GetPart("01").GetOption("02").CurrentPresentation
                    Dim Suchstring As String = VBLang.IIf(String.IsNullOrEmpty(Tmp), "[ ]", String.Format("[{0}]", Tmp)).ToString
                    Dim V200 As VDI100.VDI200 = (From V As VDI100.VDI200 In Me.V110.V200 Where CreateVerweis(V.V920).Contains(Suchstring)).FirstOrDefault
                    If V200 Is Nothing Then
                        Throw New NotSupportedException(String.Format("material '{0}' is not supported!", Tmp))
                    End If
                    ReturnValue = V200.Index

                Case "250"

                Case "260"

                Case "300"
                    'Antrieb
                    ReturnValue = VDIINDEX300_TVE(ordercode).Index

                Case "350"
                    Dim Tmp As String = ordercode.GetPart("03").GetOption("01").CurrentPresentation
                    Dim Suchstring As String = VBLang.IIf(String.IsNullOrEmpty(Tmp), "[ ]", String.Format("[{0}]", Tmp)).ToString
                    Dim ValueV300 As VDI100.VDI300 = VDIINDEX300_TVE(ordercode)
                    ' When no 350 child of the drive record matches, FirstOrDefault yields Nothing
                    ' and reading Index raises NullReferenceException. The general Catch takes it,
                    ' so the result stays -1 instead of throwing NotSupportedException.
                    ReturnValue = (From V In ValueV300.V350 Where CreateVerweis(V.V920).Contains(Suchstring)).FirstOrDefault.Index

                Case "360"

                Case "400"

                    Dim Tmp As String = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                    ' This search uses the presentation without brackets, so any record whose
                    ' reference text contains it as a substring matches, and the first in table
                    ' order wins.
                    Dim _Value As VDI100.VDI400 = (From V As VDI100.VDI400 In Me.V110.V400 Where CreateVerweis(V.V920).Contains(Tmp)).FirstOrDefault
                    If _Value Is Nothing Then
                        Throw New NotSupportedException(String.Format("size '{0}' is not supported!", Tmp))
                    End If
                    ReturnValue = _Value.Index

                Case "450"

                Case "460"

                Case "500"
                    ReturnValue = VDIINDEX500_TVE(ordercode).Index

                Case "550"

                    ' Both part 05 options are joined into one bracket, so "A" and "B" search for
                    ' "[AB]" among the 550 children of the 500 record that VDIINDEX500_TVE
                    ' resolves.
                    Dim Tmp01 = CStr(ordercode.GetPart("05").GetOption("01").CurrentPresentation)
                    Dim Tmp02 = CStr(ordercode.GetPart("05").GetOption("02").CurrentPresentation)
                    Dim Suchstring As String = String.Format("[{0}{1}]", Tmp01, Tmp02)
                    ReturnValue = (From V In VDIINDEX500_TVE(ordercode).V550 Where CreateVerweis(V.V920).Contains(Suchstring)).FirstOrDefault.Index

                Case "700"

                    'analysing VDI700 normal 
                    'Neuer Code Part02 Option 01 - Werkstoff | Dichtung
                    Dim SearchstringMaterialSealing As String
                    SearchstringMaterialSealing = ordercode.GetPart("02").GetOption("01").CurrentPresentation
                    ' SingleOrDefault throws InvalidOperationException when two records match, and
                    ' a missing match leaves Index on Nothing. The general Catch absorbs both, so
                    ' the index becomes -1.
                    ReturnValue = (From V As VDI100.VDI700 In Me.V110.V700 Where CreateVerweis(V.V920).Contains(SearchstringMaterialSealing)).SingleOrDefault.Index

            End Select

        Catch ex As NotSupportedException
            ' An option value that the sheet lacks is reported to the caller.
            Throw
        Catch ex As Exception
        End Try


        Return ReturnValue

    End Function

    ''' <summary>
    ''' Unlike the other lookups, this applies Contains to V920 itself, not to CreateVerweis output,
    ''' and uses no brackets. It throws NotSupportedException when nothing matches, for both the 500
    ''' and 550 types.
    ''' </summary>
    Private Function VDIINDEX500_TVE(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI100.VDI500
        Dim Tmp As String = ordercode.GetPart("04").GetOption("01").CurrentPresentation

        Dim V500 As VDI100.VDI500 = (From V In Me.V110.V500 Where V.V920.Contains(Tmp)).FirstOrDefault

        If V500 Is Nothing Then
            Throw New NotSupportedException(String.Format("Control Component '{0}' is not supported!", Tmp))
        End If
        Return V500
    End Function

    ''' <summary>
    ''' Shared by types 300 and 350, so both resolve the same drive record with the same bracket
    ''' rule as 160 and 200, and both fail alike on an unknown option.
    ''' </summary>
    Private Function VDIINDEX300_TVE(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI100.VDI300

        Dim Tmp As String = ordercode.GetPart("01").GetOption("03").CurrentPresentation
        Dim Suchstring As String

        Suchstring = VBLang.IIf(String.IsNullOrEmpty(Tmp), "[ ]", String.Format("[{0}]", Tmp)).ToString
        Dim V300 As VDI100.VDI300 = (From V In Me.V110.V300 Where CreateVerweis(V.V920).Contains(Suchstring)).FirstOrDefault


        If V300 Is Nothing Then
            Throw New NotSupportedException(String.Format(") '{0}' is not supported!", Tmp))
        End If
        Return V300
    End Function

    Public Overrides Function CreateVDIGeometrie(_Ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As VDI_Geometrie
        Dim FilesTobeReplaced As New List(Of String)
        Dim VARS_Temp As Dictionary(Of String, String) = Nothing
        Dim ProductType As String
        ' The product type names the subfolder holding every fragment file this method reads.
        ProductType = VDI_GetProductType(_Ordercode)
        Dim PathVDI As String

        Dim instance = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IEnvironmentService)
        PathVDI = System.IO.Path.Combine(instance.ApplicationStartupPath.FullName, "Data", "VDI")
        PathVDI = System.IO.Path.Combine(PathVDI, ProductType)
        Dim VDIINDEX As New Dictionary(Of eVDIIndex, Integer)

        If _Ordercode.VDI800.Length > 0 Then
            Dim v800 As VDI100.VDI800 = Me.V110.V800(_Ordercode.VDI800)
        End If

        Dim CurrentCultur As Globalization.CultureInfo
        CurrentCultur = System.Threading.Thread.CurrentThread.CurrentCulture

        ' en-US holds for the whole build; the Finally puts the caller's culture back even when an
        ' exception escapes.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Try
            Dim E200 As String
            ' A Nothing or empty result skips all file work, so the method returns whatever Geo
            ' already held.
            VARS_Temp = Me.GeoMetrie(_Ordercode, _Ordercode.VDI800)
            E200 = String.Empty
            If Not VBLang.IsNothing(VARS_Temp) AndAlso VARS_Temp.Count > 0 Then
                ' The I700 entry must exist in the returned index dictionary, or reading it raises
                ' KeyNotFoundException.
                VDIINDEX = Me.CopyVarsToIndex(VARS_Temp)
                FilesTobeReplaced = New List(Of String)

                'Sealing on back side
                Dim Index_V700 As Integer = VDIINDEX(eVDIIndex.I700)

                If Index_V700 > 0 Then
                    Dim Index_V720 As Integer = CheckV720(VDIINDEX)

                    If Index_V720 > 0 Then
                        ' The back-side sealing reference has the form "<Blatt>-970-<first
                        ' Verweis>"; with Blatt 35 and Verweis 12 it reads "35-970-12".
                        Dim _FoundVerweis As String = String.Format("{0}-970-{1}", Me.V110.Blatt, Me.V110.Item(Index_V700).V720(Index_V720).Verweis(0).ToString)

                        If FilesTobeReplaced.Contains(E200) = False Then
                            FilesTobeReplaced.Add(_FoundVerweis)
                        End If
                    End If
                End If

                ' Getfiles appends after the sealing reference, so a sealing name, when found,
                ' stays first in the list.
                FilesTobeReplaced.AddRange(Me.Getfiles(VDIINDEX))

                Dim FilesCommon As New List(Of String)
                Dim FilesToInclude As New List(Of String)
                Dim FilesCommonReplacmentsReference As New List(Of String)

                If FilesTobeReplaced.Count > 0 AndAlso FilesTobeReplaced(0).StartsWith("35-970-") Then
                    ' The third dash field of a leading 970 name seeds E200, so "35-970-12" gives
                    ' "12". That value is the line prefix used to pick entries from the 900 files.
                    E200 = FilesTobeReplaced(0).Split("-"c)(2)
                End If

                If FilesTobeReplaced.Count > 0 Then
                    For Each Vde In FilesTobeReplaced
                        ' When names starting with "<Blatt>-900" exist, the list is rebuilt only
                        ' from the lines of those files that start with E200. Each kept line goes
                        ' into FilesCommon, and its fourth and third semicolon fields are added as
                        ' names to load.
                        Dim Results = (From p In FilesTobeReplaced Where p.StartsWith(String.Format("{0}-{1}", Me.V110.Blatt, "900")))
                        If Results.Count > 0 Then
                            FilesTobeReplaced = New List(Of String)
                            For Each VdiFile In Results
                                Dim x() As String = IO.File.ReadAllLines(IO.Path.Combine(PathVDI, VdiFile.ToString), System.Text.Encoding.GetEncoding("windows-1252"))
                                ' Results2 is evaluated lazily and its filter reads E200 during
                                ' enumeration. After a line such as "12;x;R;45" sets E200 to "45",
                                ' later lines are tested against "45", chaining entries together.
                                Dim Results2 = (From p In x Where p.StartsWith(E200))
                                If Results2.Count > 0 Then
                                    For Each VdiCommons In Results2
                                        FilesCommon.Add(VdiCommons.ToString)
                                        E200 = VdiCommons.Split(";"c)(3)
                                        Dim VdiReplacement = VdiCommons.Split(";"c)(2)
                                        If Not FilesTobeReplaced.Contains(E200) Then
                                            FilesTobeReplaced.Add(E200)
                                        End If
                                        If Not FilesTobeReplaced.Contains(VdiReplacement) Then
                                            FilesTobeReplaced.Add(VdiReplacement)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                    For Each Vdes In FilesTobeReplaced
                        Dim VarsFile As String
                        ' Names already carrying the "<Blatt>-" prefix are used as they stand; a
                        ' bare name "45" becomes "<Blatt>-970-45".
                        If Vdes.StartsWith(String.Format("{0}-", Me.V110.Blatt)) = True Then
                            VarsFile = String.Format(IO.Path.Combine(PathVDI, Vdes))
                        Else
                            VarsFile = String.Format(IO.Path.Combine(PathVDI, String.Format("{0}-970-{1}", Me.V110.Blatt, Vdes)))
                        End If

                        FilesToInclude = New List(Of String)
                        ' VarsFile is already rooted in PathVDI, and Path.Combine returns a rooted
                        ' second argument unchanged, so the file is read from that path.
                        FilesToInclude.AddRange(System.IO.File.ReadAllLines(IO.Path.Combine(PathVDI, VarsFile), System.Text.Encoding.GetEncoding("windows-1252")))
                        ' Each fragment is adjusted for surface and the RAL colour before being
                        ' appended to the shared line list.
                        FilesToInclude = Me.ApplySurfaceAndColour(FilesToInclude, VARS_Temp, Me._RalFarbe)
                        FilesCommon.AddRange(FilesToInclude)

                    Next

                    'Replace Vars
                    'RWERT 801 -> EL_MECH_PRODTYP - NUUMBER 9
                    '"Replace_ProductType" - untypisierte Typen 
                    '35-110-0: [998]
                    '35-110-1: [990]

                    '35-110-Blatt = 900 - ein Blatt
                    '35-900-1: (SSW)
                    '35-900-2: (TVE)

                    'Replace  File for Sealing
                    '35-970-NNN:

                    Dim F35_970_Index As String
                    ' Every collected line must have at least four semicolon fields, and an RFER
                    ' line at least seventeen, or IndexOutOfRangeException escapes. Field 16 names
                    ' another 970 file, so "7" points to "<PathVDI>/<Blatt>-970-7".
                    Dim Results5 = (From k In FilesCommon Where k.Split(";"c)(3) = "RFER")
                    If Not VBLang.IsNothing(Results5) AndAlso Results5.Count > 0 Then
                        For Each VdiCommon In Results5

                            F35_970_Index = String.Format(IO.Path.Combine(PathVDI, String.Format("{0}-970-{1}", Me.V110.Blatt, VdiCommon.Split(";"c)(16))))
                            ' Duplicates are skipped, so each referenced file is read once even
                            ' when several RFER lines point to it.
                            If Not FilesCommonReplacmentsReference.Contains(F35_970_Index) Then
                                FilesCommonReplacmentsReference.Add(F35_970_Index)
                            End If
                        Next
                    End If


                    For Each AntriebReference In FilesCommonReplacmentsReference
                        ' References to files that do not exist are skipped without error; the
                        ' others are appended after all earlier lines.
                        If IO.File.Exists(AntriebReference) Then
                            Dim FilesAncritebReference As List(Of String) = IO.File.ReadAllLines(IO.Path.Combine(PathVDI, AntriebReference), System.Text.Encoding.GetEncoding("windows-1252")).ToList()
                            FilesCommon.AddRange(FilesAncritebReference)
                        End If
                    Next
                    ' The variables from GeoMetrie are substituted into the combined lines, and
                    ' the result is assigned to Geo.
                    Geo = New VDI_Geometrie(Me.ReplaceVars(FilesCommon, VARS_Temp))

                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultur
        End Try
        ' Geo changes only when the file branch ran; otherwise the value it already held is
        ' returned.
        Return Geo
    End Function

End Class
