' Builds a geometry line list for a product, optionally drops some lines for viewer use, and
' writes the result as a windows-1252 text file in the temp folder. The text file is then run
' through an external dimensioning tool. CreateVdiGeo loads a serialized VDI110 source named by
' the product's order code, trying gzip first and plain binary second. It hands that source to a
' VDI_Part class chosen by product type or series, then filters the result through AlterGeo.
' SaveVdiGeo writes that result to the per-process path from GetVdiFileName and calls
' Process_Dimensions, which blocks until the tool exits; the two shared services are used by every
' call.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports VDI.VDI100

''' <summary>
''' Holds only shared members; the private constructor keeps it from being instantiated.
''' </summary>
Public NotInheritable Class VdiGenerator

    ''' <summary>
    ''' Both services are resolved by the shared field initializers, so the service locator must be
    ''' set up before any member of this class is first used.
    ''' </summary>
    Private Shared _EnvironmentService As CYSADEX.Core.IEnvironmentService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IEnvironmentService)
    Private Shared _TranslationService As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)

    Private Sub New()

    End Sub

#Region "methods"

    ''' <summary>
    ''' The order is load, convert, filter. LoadVdi110 throws when no usable source exists, and
    ''' AlterGeo needs a non-Nothing geometry, so the product must fall into one of the cases
    ''' handled in CreateVDI_Geometrie.
    ''' </summary>
    Public Shared Function CreateVdiGeo(productData As CYSADEX.Core.Model.Positions.IProductData, isForVDIViewer As Boolean) As VDI_Geometrie
        Return AlterGeo(CreateVDI_Geometrie(LoadVdi110(productData), productData), isForVDIViewer)
    End Function

    ''' <summary>
    ''' Example: product "ABC" in process 4711 gives "ABC_4711.geo" under the temp folder.
    ''' Concurrent processes get different names, while repeated calls within one process reuse and
    ''' overwrite the same path.
    ''' </summary>
    Public Shared Function GetVdiFileName(productName As String) As String
        Dim pathVdiFile As String = String.Format("{0}_{1}.geo", productName, Process.GetCurrentProcess().Id)
        Return Path.Combine(_EnvironmentService.TempPath.FullName, pathVdiFile)
    End Function

    ''' <summary>
    ''' Does nothing unless isForVDIViewer is True. Lines are read from the original Geo list while
    ''' removals go to the copy neueLinien, so the indexes being read never shift. At the end the
    ''' same Geo list is emptied and refilled, so the returned object is the instance passed in.
    ''' </summary>
    Public Shared Function AlterGeo(geoFile As VDI_Geometrie, isForVDIViewer As Boolean) As VDI_Geometrie

        Dim neueLinien As List(Of String) = geoFile.Geo.ToList()
        Dim HelpTotal As Integer = 0

        ' Geo.ToList() builds a fresh list on every access in this loop; all of them read the
        ' unchanged original.
        For i As Integer = 0 To geoFile.Geo.ToList().Count - 1
            Dim PrevLine As String = If(i = 0, String.Empty, geoFile.Geo.ToList()(i - 1))
            Dim akLine = geoFile.Geo.ToList()(i)
            ' sichtbare Quaderbegrenzungslinien löschen
            If (isForVDIViewer AndAlso PrevLine.StartsWith("970.03") AndAlso akLine.StartsWith("970;")) OrElse (isForVDIViewer AndAlso PrevLine.StartsWith("970.04") AndAlso akLine.StartsWith("970;")) Then
                ' HelpTotal counts each "970;" line that directly follows a "970.03" or "970.04"
                ' line. It is never reset, so only "970.02" lines after the first such pair are
                ' affected.
                HelpTotal = HelpTotal + 1
            End If
            If (isForVDIViewer AndAlso akLine.StartsWith("970.02") AndAlso HelpTotal > 0) Then
                ' List.Remove deletes the first string equal to akLine, so when identical lines
                ' exist, the earliest copy in neueLinien is the one that goes.
                neueLinien.Remove(akLine)
            End If
        Next

        geoFile.Geo.Clear()
        geoFile.Geo.AddRange(neueLinien)

        Return geoFile

    End Function

    ''' <summary>
    ''' Any existing file at the target path is deleted first. If vdiGeo is Nothing, no file exists
    ''' afterwards, the dimensioning tool is not run, and the method returns Nothing.
    ''' </summary>
    Public Shared Function SaveVdiGeo(vdiGeo As VDI_Geometrie, productData As CYSADEX.Core.Model.Positions.IProductData, productName As String) As FileInfo
        Dim result As FileInfo = Nothing
        Dim vdiFilePath As String = GetVdiFileName(productName)

        If IO.File.Exists(vdiFilePath) Then
            IO.File.Delete(vdiFilePath)
        End If

        If vdiGeo IsNot Nothing Then
            ' Encoding.GetEncoding here is the framework method taking a name, not the private
            ' helper below that takes a code page number.
            IO.File.WriteAllLines(vdiFilePath,
                                  vdiGeo.Geo.ToArray(),
                                  Encoding.GetEncoding("windows-1252"))
        End If


        ' The external tool runs on the written file before the FileInfo is created, so the
        ' returned file reflects whatever the tool left at that path.
        If IO.File.Exists(vdiFilePath) Then
            Process_Dimensions(vdiFilePath, productData)
            result = New FileInfo(vdiFilePath)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Looks the code page up among the encodings the framework lists and falls back to
    ''' Encoding.Default when it is absent. For example, 1252 yields the Windows-1252 encoding when
    ''' listed.
    ''' </summary>
    Private Shared Function GetEncoding(codepage As Int32) As Encoding
        Dim info As EncodingInfo = Encoding.GetEncodings().FirstOrDefault(Function(e) e.CodePage = codepage)
        Dim result As Encoding
        If info IsNot Nothing Then
            result = info.GetEncoding()
        Else
            result = Encoding.[Default]
        End If
        Return result
    End Function

    ''' <summary>
    ''' Two order code models are handled: the older one is dispatched on its ProductType enum, the
    ''' newer one on a ProductType string and often on Serie. Each branch wraps the same source in a
    ''' VDI_Part object, sets surface and colour from specific order code options where needed, and
    ''' asks it for the geometry. A type or series that matches no case leaves the result Nothing.
    ''' </summary>
    Private Shared Function CreateVDI_Geometrie(vdiSource As VDI110, productData As CYSADEX.Core.Model.Positions.IProductData) As VDI_Geometrie
        Dim result As VDI_Geometrie = Nothing

        If productData.Code.IsNewOrderCode = False Then
            Dim code = productData.Code.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
            If code IsNot Nothing Then
                Select Case code.ProductType
                    Case Tools.Interchange.OrderCode.eProductGroupType.Anemo_Regeln,
                         Tools.Interchange.OrderCode.eProductGroupType.Air_Diffusers,
                         Tools.Interchange.OrderCode.eProductGroupType.Air_Volume_Flow_Control_Diffusers,
                         Tools.Interchange.OrderCode.eProductGroupType.Dampers,
                         Tools.Interchange.OrderCode.eProductGroupType.FlapsSilencer,
                         Tools.Interchange.OrderCode.eProductGroupType.Valves,
                         Tools.Interchange.OrderCode.eProductGroupType.WsWu,
                         Tools.Interchange.OrderCode.eProductGroupType.AirTerminals,
                         Tools.Interchange.OrderCode.eProductGroupType.WallLouvers,
                         Tools.Interchange.OrderCode.eProductGroupType.VentilationTypesA,
                         Tools.Interchange.OrderCode.eProductGroupType.VariableSupplyDiffusers,
                         Tools.Interchange.OrderCode.eProductGroupType.DisplacementFlowDiffuser
                        result = New VDI_Part05(vdiSource) With {
                            .Serie = code.Serie,
                            .Surface = code.Part(Tools.Interchange.eOrderCodePart._04_Surface),
                            .RalFarbe = code.Part(Tools.Interchange.eOrderCodePart._05_RalColor)
                        }.CreateVDIGeometrie(code)

                    Case Tools.Interchange.OrderCode.eProductGroupType.Axial_Wall_Fan_Flat_Wall,
                                                                                               Tools.Interchange.OrderCode.eProductGroupType.Fan_DZQ, Tools.Interchange.OrderCode.eProductGroupType.Silencers

                        result = New VDI_Part14(vdiSource).CreateVDIGeometrie(code, productData)

                    Case Tools.Interchange.OrderCode.eProductGroupType._2064,
                         Tools.Interchange.OrderCode.eProductGroupType.SilencersLow

                        ' Unlike the Smoke_Control_Dampers branch below, this adapter receives
                        ' Nothing as its order code and carries only the product's VDI data.
                        result = New VDI_Part16(vdiSource).CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(Nothing, productData.GetVDIData()))

                    Case Tools.Interchange.OrderCode.eProductGroupType.Controler,
                         Tools.Interchange.OrderCode.eProductGroupType.Access_Products
                        result = New VDI_Part10(vdiSource).CreateVDIGeometrie(code)

                    Case Tools.Interchange.OrderCode.eProductGroupType.Smoke_Control_Dampers
                        result = New VDI_Part16(vdiSource).CreateVDIGeometrie(code)

                End Select
            End If

        Else
            ' The newer order code is used without a Nothing check, so the product must carry this
            ' order code type.
            Dim olaCode As CYSADEX.Core.Model.IOC.IOrderCode = productData.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
            Select Case olaCode.ProductType
                Case "SwirlDiffuser", "Industry", "CeilingDiffuser", "Slotdiffuser", "JetNozzle", "Nozzles"
                    ' Option "01" of part "05" supplies the surface and "02" the RAL colour. A
                    ' missing colour option becomes Nothing, while the surface option must exist.
                    Dim oc04 = olaCode.GetPart("05").GetOption("01")
                    Dim oc05 = olaCode.GetPart("05").GetOption("02")
                    result = New VDI_Part05(vdiSource) With {
                        .Serie = olaCode.Serie,
                        .RalFarbe = If(oc05 Is Nothing, Nothing, oc05.CurrentPresentation),
                        .Surface = oc04.CurrentPresentation
                        }.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))


                Case "DiscValve"

                    ' Disc valves get Serie only, with surface and colour explicitly Nothing.
                    result = New VDI_Part05(vdiSource) With {
                            .Serie = olaCode.Serie,
                            .RalFarbe = Nothing,
                            .Surface = Nothing
                            }.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))


                Case "IndustryDiffuser", "DisplacementFlowDiffuser"
                    ' QLV-360 keeps its surface and colour options in part "04" instead of "05".
                    If olaCode.SerieAlias = "QLV-360" Then
                        Dim oc04 = olaCode.GetPart("04").GetOption("01")
                        Dim oc05 = olaCode.GetPart("04").GetOption("02")
                        result = New VDI_Part05(vdiSource) With {
                            .Serie = olaCode.Serie,
                            .RalFarbe = If(oc05 Is Nothing, Nothing, oc05.CurrentPresentation),
                            .Surface = oc04.CurrentPresentation
                            }.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))
                    Else
                        ' In this branch both options may be missing; either one then leaves its
                        ' property Nothing.
                        Dim oc04 = olaCode.GetPart("05").GetOption("01")
                        Dim oc05 = olaCode.GetPart("05").GetOption("02")
                        Dim x As New VDI_Part05(vdiSource) With {
                            .Serie = olaCode.Serie,
                            .RalFarbe = If(oc05 Is Nothing, Nothing, oc05.CurrentPresentation),
                            .Surface = If(oc04 Is Nothing, Nothing, oc04.CurrentPresentation)
                            }
                        result = x.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))
                    End If

                Case "Grilles"
                    ' Grilles carry surface and colour in part "12"; the surface option must
                    ' exist.
                    Dim oc04 = olaCode.GetPart("12").GetOption("01")
                    Dim oc05 = olaCode.GetPart("12").GetOption("02")
                    result = New VDI_Part05(vdiSource) With {
                        .Serie = olaCode.Serie,
                        .RalFarbe = If(oc05 Is Nothing, Nothing, oc05.CurrentPresentation),
                        .Surface = oc04.CurrentPresentation
                        }.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))

                Case "AirWaterSystemsExt"
                    ' Only Serie is set up front; series other than DID-R-2014 reach geometry
                    ' creation with no surface or colour.
                    Dim v5 = New VDI_Part05(vdiSource) With {.Serie = olaCode.Serie}
                    Select Case olaCode.Serie
                        Case "DID-R-2014"
                            v5.Surface = olaCode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey
                            ' The surface is the signature key of part "03" option "01". Key "0"
                            ' forces the colour "RAL 9010", and any other key reads the colour
                            ' from option "02".
                            If v5.Surface = "0" Then
                                v5.RalFarbe = "RAL 9010"
                            Else
                                v5.RalFarbe = olaCode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of String)
                            End If
                    End Select
                    result = v5.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))

                Case "NozzleTubeDiffuser", "AirDiffuserExt", "JetNozzleExt", "FilterAirDiffuserExt", "WeatherLouvre"
                    Dim vdiPart05 = New VDI_Part05(vdiSource) With {.Serie = olaCode.Serie}
                    Select Case olaCode.Serie
                        ' This case has no body, so these series get only Serie, the same as any
                        ' series that isn't listed.
                        Case "TJN", "TFC", "TFC-2014", "TFW", "TFP", "TFP-2014",
                    "WG", "WGK", "TFM", "TFM-2014"

                        Case "PASS", "DR30"
                            ' Parts are addressed here by number, not by option. PASS and DR30
                            ' read parts 3 and 4 directly, while the next group uses ?. so that a
                            ' missing part 4 or 5 leaves the value Nothing.
                            vdiPart05.Surface = olaCode.GetPart(3).CurrentPresentation
                            vdiPart05.RalFarbe = olaCode.GetPart(4).CurrentPresentation
                        Case "RA", "HCF", "PCD", "W", "HKS", "SB", "WD", "WD-2014"
                            vdiPart05.Surface = olaCode.GetPart(4)?.CurrentPresentation
                            vdiPart05.RalFarbe = olaCode.GetPart(5)?.CurrentPresentation
                    End Select

                    result = vdiPart05.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))

                Case "FilterExt"
                    result = (New VDI_Part10(vdiSource).CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData)))

                Case "FireDampersEU"
                    ' FireDampersEU and SmokeControlDampers make the identical VDI_Part16 call.
                    result = (New VDI_Part16(vdiSource).CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData)))

                Case "SmokeControlDampers"
                    result = (New VDI_Part16(vdiSource).CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData)))


                Case "AirDiffuserSlot"
                    ' Only PL18-2014 (part "07") and PL18-CS-2014 (part "04") are handled; any
                    ' other series in this type leaves the result Nothing.
                    If olaCode.Serie = "PL18-2014" Then
                        Dim oc04 = olaCode.GetPart("07").GetOption("01")
                        Dim oc05 = olaCode.GetPart("07").GetOption("02")
                        result = New VDI_Part05(vdiSource) With {
                            .Serie = olaCode.Serie,
                            .RalFarbe = If(oc05 Is Nothing, Nothing, oc05.CurrentPresentation),
                            .Surface = oc04.CurrentPresentation
                            }.CreateVDIGeometrie((New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData)))

                    ElseIf olaCode.Serie = "PL18-CS-2014" Then
                        Dim oc04 = olaCode.GetPart("04").GetOption("01")
                        Dim oc05 = olaCode.GetPart("04").GetOption("02")
                        result = New VDI_Part05(vdiSource) With {
                            .Serie = olaCode.Serie,
                            .RalFarbe = If(oc05 Is Nothing, Nothing, oc05.CurrentPresentation),
                            .Surface = oc04.CurrentPresentation
                            }.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))
                    End If
                Case "LabControl"
                    ' Lab controls get the fixed surface text "Undefined" and no colour.
                    result = New VDI_Part35(vdiSource) With {.Serie = olaCode.Serie, .Surface = "Undefined"}.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData))
                Case "Attenuator", "Splitter", "CircularSilencer"
                    result = (New VDI_Part14(vdiSource).CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData), productData))
                Case "MultileafDampers"
                    Dim v35 = New VDI_Part35(vdiSource)
                    v35.Serie = olaCode.Serie
                    ' Any exception while reading part 3 is swallowed, leaving Surface and
                    ' RalFarbe unset. When it succeeds, both receive the same part-3 presentation.
                    Try
                        v35.Surface = olaCode.GetPart(3).CurrentPresentation
                        v35.RalFarbe = olaCode.GetPart(3).CurrentPresentation
                    Catch ex As Exception
                    End Try
                    result = v35.CreateVDIGeometrie(New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData()))
            End Select
        End If
        Return result
    End Function

    ''' <summary>
    ''' Resolves the source file name from whichever order code model the product uses, then
    ''' validates it before loading. For the newer model, a missing VDI110Filename throws
    ''' NotSupportedException without a message. The gzip loader runs first and returns Nothing on
    ''' failure, in which case the plain loader runs and lets its exceptions propagate.
    ''' </summary>
    Private Shared Function LoadVdi110(productData As CYSADEX.Core.Model.Positions.IProductData) As VDI110
        Dim result As VDI110
        Dim vdiFileName As String = String.Empty
        If productData.Code.IsNewOrderCode = False Then
            vdiFileName = productData.Code.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)().VDI110_FullFilename
        Else
            Dim olaCode As CYSADEX.Core.Model.IOC.IOrderCode = productData.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
            If Not olaCode.VDI110Filename Is Nothing Then
                vdiFileName = New Tools.OrderCode.OrdercodeAdapter(olaCode, productData.GetVDIData()).VDI110_FullFilename
            Else
                Throw New NotSupportedException
            End If
        End If
        ' Example: a name ending in "vdi110" passes this check, while one ending in ".geo" throws
        ' with this fixed German message rather than a translated one.
        If Not vdiFileName.EndsWith("110") Then Throw New NotSupportedException("Für diese Variante ist keine Zeichnung verfügbar")
        If Not IO.File.Exists(vdiFileName) Then
            ' The message template is passed through the translation service before the path is
            ' inserted.
            Throw New FileNotFoundException(String.Format(_TranslationService.Translate("Die Datei '{0}' kann nicht gefunden werden."), vdiFileName))
        End If
        Dim loadedVdi As VDI110 = LoadZippedFile(vdiFileName)
        If loadedVdi Is Nothing Then loadedVdi = LoadUnzippedFile(vdiFileName)
        result = loadedVdi
        Return result
    End Function
    ' Versuche VDI110 zu laden, anhand gezippter Datei

    Private Shared Function LoadZippedFile(filename As String) As VDI110
        Dim result As VDI110 = Nothing

        ' File.Open sits outside the Try, so open failures such as access denied propagate to the
        ' caller.
        Using fs As Stream = File.Open(filename, FileMode.Open, FileAccess.Read)
            Using gs As New System.IO.Compression.GZipStream(fs, System.IO.Compression.CompressionMode.Decompress)
                ' Decompression errors, including a file that isn't gzip, surface during
                ' Deserialize and are swallowed here, so the method returns Nothing.
                Try
                    ' The Simple assembly style matches serialized types by assembly name without
                    ' requiring the exact assembly version.
                    Dim f As New BinaryFormatter() With {.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple}
                    Dim loadedVdi = DirectCast(f.Deserialize(gs), VDI110)
                    result = loadedVdi
                Catch ex As Exception
                End Try
            End Using
        End Using
        Return result
    End Function

    ' Versuche VDI110 zu laden, anhand ungezippter Datei
    Private Shared Function LoadUnzippedFile(filename As String) As VDI110
        Dim result As VDI110
        Dim formatter As New BinaryFormatter() With {.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple}
        Try
            ' ISO-8859-1 maps every byte 0–255 to one character and back. The file's bytes
            ' therefore survive the string round trip, apart from the text AlterVersion replaces.
            Dim byteEncoding As Encoding = Encoding.GetEncoding("iso-8859-1")
            Dim fileContent As String = byteEncoding.GetString(File.ReadAllBytes(filename))
            AlterVersion(fileContent)
            Using ms As New MemoryStream(byteEncoding.GetBytes(fileContent))
                result = DirectCast(formatter.Deserialize(ms), VDI110)
            End Using
        Catch ex As Exception
            ' Throw rethrows with the original stack trace, so the failure reaches CreateVdiGeo's
            ' caller.
            Throw
        End Try
        Return result
    End Function

    Private Shared Sub AlterVersion(ByRef fileContent As String)
        Dim posVersion As Int32 = fileContent.IndexOf("Version%3D") + 10
        Dim leng As Int32 = fileContent.IndexOf("%"c, posVersion) - posVersion
        Dim version As String = fileContent.Substring(posVersion, leng)
        fileContent = fileContent.Replace(version, FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).ProductVersion)
    End Sub

    ''' <summary>
    ''' Supplies the second argument of the dimensioning tool: "21" only for the "US" unit system,
    ''' and "12" for everything else, including the two DE shortcuts.
    ''' </summary>
    Private Shared Function GetFormat() As String
        Select Case CYSADEX.Core.CrossPlatform.Transporters.SettingsTransporter.GetSystemOfUnitsShortCut
            Case "DE_lps", "DE_m3ph"
                Return "12"
            Case "US"
                Return "21"
            Case Else
                Return "12"
        End Select
    End Function

    ''' <summary>
    ''' Does nothing when the tool isn't found in the application startup folder. Arguments come
    ''' from the product's DimensioningArguments when set, otherwise from a fixed template chosen by
    ''' plug-in name. Either way {0} receives the file's full path and {1} the GetFormat value, so
    ''' custom argument strings must use those placeholders. The call blocks until the tool exits,
    ''' and its exit code is not checked.
    ''' </summary>
    Private Shared Sub Process_Dimensions(vdiFile As String, productData As CYSADEX.Core.Model.Positions.IProductData)
        Dim vdigeobema = System.IO.Path.Combine(_EnvironmentService.ApplicationStartupPath.FullName, "vdigeobema.exe")
        If System.IO.File.Exists(vdigeobema) Then
            Dim strArgs As String
            Dim vdiData = productData.GetVDIData()
            If vdiData IsNot Nothing AndAlso vdiData.DimensioningArguments IsNot Nothing Then
                strArgs = vdiData.DimensioningArguments
            Else
                Select Case productData.PlugInName
                    Case "Silencers"
                        ' The Silencers template differs from the default only in the signs of the
                        ' first and third number of each triple.
                        strArgs = """{0}"" {1} 0.7071068 0.3535534 -0.6123724 -0.7071068 0.3535534 -0.6123724"
                    Case Else
                        strArgs = """{0}"" {1} -0.7071068 0.3535534 0.6123724 0.7071068 0.3535534 0.6123724"
                End Select
            End If
            Dim startInfo = New ProcessStartInfo(vdigeobema)
            ' The path is quoted in the templates, so paths with spaces stay one argument. With US
            ' units, for example, the arguments begin with the quoted path followed by 21.
            startInfo.Arguments = String.Format(strArgs, New System.IO.FileInfo(vdiFile).FullName, GetFormat())
            startInfo.CreateNoWindow = True
            startInfo.WindowStyle = ProcessWindowStyle.Hidden
            startInfo.RedirectStandardOutput = False
            startInfo.UseShellExecute = False
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Dim hndl = System.Diagnostics.Process.Start(startInfo)
            hndl.WaitForExit()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites tokens in "970.01;" lines in place and also returns a new list copied from the
    ''' edited one. The caller's list therefore changes as well. Needs at least one line, because
    ''' the TJN check reads the first line. Each "970.01;" line needs at least seven ;-separated
    ''' fields, and NIPP and MUFF lines ten.
    ''' </summary>
    Public Shared Function FixGeo(lines As List(Of String)) As List(Of String)
        Dim isTJN As Boolean = lines(0).Contains("TJN")
        For i = 0 To lines.Count - 1
            ' words is split before any replacement, so every later check sees the line's original
            ' fields.
            Dim words = lines(i).Split(";"c).ToList()
            If lines(i).StartsWith("970.01;") Then
                If isTJN Then
                    ' For TJN products, field 5 "GLAT" becomes "LRUN" and no other rewrite of
                    ' field 5 applies.
                    If words(5).Contains("GLAT") Then
                        lines(i) = lines(i).Replace(";GLAT;", ";LRUN;")
                    End If
                Else
                    If words(5).Contains("NIPP") Then
                        Dim tmp As Integer
                        ' Blank field 9 keeps NIPP. Examples: "30" becomes LRUN because it is over
                        ' 25, "20" stays NIPP, and non-numeric "abc" becomes LRUN.
                        If Not String.IsNullOrWhiteSpace(words(9)) AndAlso (Not Int32.TryParse(words(9), tmp) OrElse tmp > 25) Then
                            lines(i) = lines(i).Replace(";NIPP;", ";LRUN;")
                        End If
                    ElseIf words(5).Contains("MUFF") Then
                        Dim tmp As Int32
                        ' Same rule as NIPP with a limit of 10: "12" or "x" turns MUFF into LRUN,
                        ' while "8" or a blank field keeps it.
                        If Not String.IsNullOrWhiteSpace(words(9)) AndAlso (Not Int32.TryParse(words(9), tmp) OrElse tmp > 10) Then
                            lines(i) = lines(i).Replace(";MUFF;", ";LRUN;")
                        End If
                    Else
                        If words(5).Contains("$AF") AndAlso words(6).Contains("$VA") Then
                            ' Only when field 5 holds "$AF" and field 6 holds "$VA" are both
                            ' rewritten, to "GLAT" and "3239".
                            lines(i) = lines(i).Replace(";$AF;", ";GLAT;").Replace(";$VA;", ";3239;")
                        End If
                    End If
                End If
                If words(3).Contains("$AF") Then
                    ' This runs for TJN and non-TJN lines alike. Replace swaps every occurrence of
                    ' field 3's full text in the line with "U", not just field 3 itself.
                    lines(i) = lines(i).Replace(words(3), "U")
                End If
            End If
        Next
        Return New List(Of String)(lines)
    End Function
#End Region


End Class
