' Works out the application's folders and build information once, at construction. It creates the
' temp folders, points the media folders at fixed subpaths of the assembly's directory, and scans
' three settings roots (roaming, local and legacy) for subfolders named like "V3.2". Each scan
' fills a map keyed by version; the current and previous paths are read from the high end of each
' map. GetLatestFilePath searches these maps newest-first, in the fixed order roaming, local,
' legacy. Hardware identifiers come from a WMI query run on each access. Building an instance
' creates missing directories on disk.
Imports System.IO
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Management

Imports CYSADEX.Core

Public Class EnvironmentService

    Implements CYSADEX.Core.IEnvironmentService

    ''' <summary>
    ''' the directory in AppData/Local/[TEMP] where all update packages are downloaded to and run from
    ''' </summary>
    Private Const UPDATER_TEMPDIRFOLDERNAME As String = "CYSADEX.Core.Updater"

    ''' <summary>
    ''' Product folder under the settings folder whose version subfolders make up the V1 map; unlike
    ''' the other two roots, no folder for the running version is created in it.
    ''' </summary>
    Private Const SETTINGS_LEGACYFOLDERNAME As String = "zalnero_3T"
    Private Const SETTINGS_FOLDERNAME As String = "FENTARIO"
    Private Const MEDIA_GALLERY_PATH As String = "Data\Photos\Gallery"
    Private Const MEDIA_SMALL_PATH As String = "Data\Photos\Small"
    Private Const MEDIA_APPLICATION_PATH As String = "Data\Application"
    Private Const MEDIA_VIDEO_PATH As String = "Data\Video"
    Private Const MEDIA_FALLBACK_PATH As String = "Data\Application"
    ''' <summary>
    ''' Plain stored flags; this class never sets or reads them itself, so their value is whatever
    ''' callers assign.
    ''' </summary>
    Private _HasUserInternalRights As Boolean
    Public Property HasUserInternalRights As Boolean Implements IEnvironmentService.HasUserInternalRights
        Get
            Return Me._HasUserInternalRights
        End Get
        Set(value As Boolean)
            Me._HasUserInternalRights = value
        End Set
    End Property

    Private _HasUserQuotationRights As Boolean
    Public Property HasUserQuotationRights As Boolean Implements IEnvironmentService.HasUserQuotationRights
        Get
            Return Me._HasUserQuotationRights
        End Get
        Set(value As Boolean)
            Me._HasUserQuotationRights = value
        End Set
    End Property

    Private _ApplicationStartupPath As DirectoryInfo
    ''' <summary>
    ''' Keys are Version objects with Build and Revision set to 0, parsed from folder names like
    ''' "V3.2". SortedDictionary keeps them in ascending order, so the last key is the highest
    ''' version.
    ''' </summary>
    Private ReadOnly _SettingsPaths As SortedDictionary(Of Version, DirectoryInfo)
    Private ReadOnly _LocalSettingsPaths As SortedDictionary(Of Version, DirectoryInfo)
    Private ReadOnly _V1SettingsPaths As SortedDictionary(Of Version, DirectoryInfo)
    Private ReadOnly _TempPath As DirectoryInfo
    Private ReadOnly _UpdaterTempPath As DirectoryInfo
    ''' <summary>
    ''' Whole days from 1 Jan 2000 to the assembly file's last write time.
    ''' </summary>
    Private ReadOnly _BuildDateDiffInDays As Integer
    Private ReadOnly _DisplayBuildDate As String
    Private ReadOnly _Version As Version
    Private ReadOnly _DisplayVersion As String
    Private ReadOnly _DisplayVersionWithBuildDate As String
    Private ReadOnly _MediaGalleryDirectory As DirectoryInfo
    Private ReadOnly _MediaSmallDirectory As DirectoryInfo
    Private ReadOnly _MediaApplicationDirectory As DirectoryInfo
    Private ReadOnly _MediaVideoDirectory As DirectoryInfo
    Private ReadOnly _MediaFallbackDirectory As DirectoryInfo

    Public ReadOnly Property LocalSettingsRootPath As DirectoryInfo Implements IEnvironmentService.LocalSettingsRootPath
        Get
            ' A Static local is built on the first read and reused by this instance after that.
            ' The getter does not create the folder, but the constructor's GetPathMap call already
            ' did, since it used the same root.
            Static path As New DirectoryInfo(System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), SETTINGS_FOLDERNAME, "Easy Product Finder"))

            Return path
        End Get
    End Property

    Public ReadOnly Property SettingsRootPath As DirectoryInfo Implements IEnvironmentService.SettingsRootPath
        Get
            Static path As New DirectoryInfo(System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), SETTINGS_FOLDERNAME, "Easy Product Finder"))

            Return path
        End Get
    End Property

    Public ReadOnly Property LegacySettingsRootPath As DirectoryInfo Implements IEnvironmentService.LegacySettingsRootPath
        Get
            Static path As New DirectoryInfo(System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), SETTINGS_FOLDERNAME, SETTINGS_LEGACYFOLDERNAME))

            Return path
        End Get
    End Property

    Public ReadOnly Property CurrentSettingsPath As DirectoryInfo Implements IEnvironmentService.CurrentSettingsPath
        Get
            ' Takes the highest version in the map, which is not always the running one. With
            ' folders V2.0 and V3.1 and the app at 3.0, the map is V2.0, V3.0, V3.1, so Current is
            ' V3.1 and Previous is V3.0.
            Return GetSettingsPathByReverseIndex(Me._SettingsPaths, 1)
        End Get
    End Property

    Public ReadOnly Property PreviousSettingsPath As DirectoryInfo Implements IEnvironmentService.PreviousSettingsPath
        Get
            Return GetSettingsPathByReverseIndex(Me._SettingsPaths, 2)
        End Get
    End Property

    Public ReadOnly Property SettingsPath(v As Version) As DirectoryInfo Implements IEnvironmentService.SettingsPath
        Get
            ' Indexing with a version that is not in the map throws KeyNotFoundException.
            Return Me._SettingsPaths(v)
        End Get
    End Property

    Public ReadOnly Property SettingsVersions As IEnumerable(Of Version) Implements IEnvironmentService.SettingsVersions
        Get
            Return Me._SettingsPaths.Keys
        End Get
    End Property

    Public ReadOnly Property CurrentLocalSettingsPath As DirectoryInfo Implements IEnvironmentService.CurrentLocalSettingsPath
        Get
            Return GetSettingsPathByReverseIndex(Me._LocalSettingsPaths, 1)
        End Get
    End Property

    Public ReadOnly Property PreviousLocalSettingsPath As DirectoryInfo Implements IEnvironmentService.PreviousLocalSettingsPath
        Get
            Return GetSettingsPathByReverseIndex(Me._LocalSettingsPaths, 2)
        End Get
    End Property

    Public ReadOnly Property LocalSettingsPath(v As Version) As DirectoryInfo Implements IEnvironmentService.LocalSettingsPath
        Get
            Return Me._LocalSettingsPaths(v)
        End Get
    End Property

    Public ReadOnly Property LocalSettingsVersions As IEnumerable(Of Version) Implements IEnvironmentService.LocalSettingsVersions
        Get
            Return Me._LocalSettingsPaths.Keys
        End Get
    End Property

    Public ReadOnly Property LatestV1SettingsPath As DirectoryInfo Implements IEnvironmentService.LatestV1SettingsPath
        Get
            ' No current-version entry is added to the V1 map, so it can be empty; then this
            ' returns Nothing.
            Return GetSettingsPathByReverseIndex(Me._V1SettingsPaths, 1)
        End Get
    End Property

    Public ReadOnly Property V1SettingsPath(v As Version) As DirectoryInfo Implements IEnvironmentService.V1SettingsPath
        Get
            Return Me._V1SettingsPaths(v)
        End Get
    End Property

    Public ReadOnly Property V1SettingsVersions As IEnumerable(Of Version) Implements IEnvironmentService.V1SettingsVersions
        Get
            Return Me._V1SettingsPaths.Keys
        End Get
    End Property

    Public ReadOnly Property TempPath As DirectoryInfo Implements IEnvironmentService.TempPath
        Get
            Return Me._TempPath
        End Get
    End Property

    Public ReadOnly Property UpdaterTempPath As DirectoryInfo Implements IEnvironmentService.UpdaterTempPath
        Get
            Return Me._UpdaterTempPath
        End Get
    End Property

    ''' <summary>
    ''' Can be changed later, but the media directories were built from the startup value in the
    ''' constructor and do not follow the change.
    ''' </summary>
    Public Property ApplicationStartupPath As DirectoryInfo Implements IEnvironmentService.ApplicationStartupPath
        Get
            Return Me._ApplicationStartupPath
        End Get
        Set(value As DirectoryInfo)
            Me._ApplicationStartupPath = value
        End Set
    End Property

    Public ReadOnly Property DisplayVersionWithBuildDate As String Implements IEnvironmentService.DisplayVersionWithBuildDate
        Get
            Return Me._DisplayVersionWithBuildDate
        End Get
    End Property

    Public ReadOnly Property DisplayVersion As String Implements IEnvironmentService.DisplayVersion
        Get
            Return Me._DisplayVersion
        End Get
    End Property

    Public ReadOnly Property Version As Version Implements IEnvironmentService.Version
        Get
            Return Me._Version
        End Get
    End Property

    Public ReadOnly Property DisplayBuildDate As String Implements IEnvironmentService.DisplayBuildDate
        Get
            Return Me._DisplayBuildDate
        End Get
    End Property

    Public ReadOnly Property BuildDateDiffInDays As Integer Implements IEnvironmentService.BuildDateDiffInDays
        Get
            Return Me._BuildDateDiffInDays
        End Get
    End Property

    Public ReadOnly Property MediaApplicationDirectory As DirectoryInfo Implements IEnvironmentService.MediaApplicationDirectory
        Get
            Return Me._MediaApplicationDirectory
        End Get
    End Property

    Public ReadOnly Property MediaFallbackDirectory As DirectoryInfo Implements IEnvironmentService.MediaFallbackDirectory
        Get
            Return Me._MediaFallbackDirectory
        End Get
    End Property

    Public ReadOnly Property MediaGalleryDirectory As DirectoryInfo Implements IEnvironmentService.MediaGalleryDirectory
        Get
            Return Me._MediaGalleryDirectory
        End Get
    End Property

    Public ReadOnly Property MediaSmallDirectory As DirectoryInfo Implements IEnvironmentService.MediaSmallDirectory
        Get
            Return Me._MediaSmallDirectory
        End Get
    End Property

    Public ReadOnly Property MediaVideoDirectory As DirectoryInfo Implements IEnvironmentService.MediaVideoDirectory
        Get
            Return Me._MediaVideoDirectory
        End Get
    End Property

    ''' <summary>
    ''' Auto-properties that callers set; nothing in this class assigns them.
    ''' </summary>
    Public Property IsRunningAsService As Boolean Implements IEnvironmentService.IsRunningAsService

    Public Property ServiceClient As String Implements IEnvironmentService.ServiceClient

    Public Property ServicePipeExtension As String Implements IEnvironmentService.ServicePipeExtension

    Public Sub New()

        ' Each CreateDirectory call makes the folder if it is missing, so these paths exist once
        ' construction finishes.
        Me._TempPath = Me.CreateDirectory(System.IO.Path.GetTempPath())
        Me._UpdaterTempPath = Me.CreateDirectory(System.IO.Path.GetTempPath(), UPDATER_TEMPDIRFOLDERNAME)

        ' Uses the location of the assembly that holds this class, which need not be the
        ' executable's folder.
        Me._ApplicationStartupPath = New DirectoryInfo(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location))
        ' Each call also creates the root FENTARIO\<product> under the given base folder if it is
        ' missing.
        Me._SettingsPaths = Me.GetPathMap(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Easy Product Finder")
        Me._LocalSettingsPaths = Me.GetPathMap(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Easy Product Finder")
        Me._V1SettingsPaths = Me.GetPathMap(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), SETTINGS_LEGACYFOLDERNAME, False)

        Me._MediaGalleryDirectory = New DirectoryInfo(Path.Combine(Me._ApplicationStartupPath.FullName, MEDIA_GALLERY_PATH))
        Me._MediaSmallDirectory = New DirectoryInfo(Path.Combine(Me._ApplicationStartupPath.FullName, MEDIA_SMALL_PATH))
        Me._MediaApplicationDirectory = New DirectoryInfo(Path.Combine(Me._ApplicationStartupPath.FullName, MEDIA_APPLICATION_PATH))
        Me._MediaVideoDirectory = New DirectoryInfo(Path.Combine(Me._ApplicationStartupPath.FullName, MEDIA_VIDEO_PATH))
        Me._MediaFallbackDirectory = New DirectoryInfo(Path.Combine(Me._ApplicationStartupPath.FullName, MEDIA_FALLBACK_PATH))

        Dim lasm As Assembly = Assembly.GetExecutingAssembly
        ' The "build date" is really the file's last write time, so copying or touching the file
        ' changes it.
        Dim buildDate As Date = IO.File.GetLastWriteTime(lasm.Location)

        Me._Version = lasm.GetName.Version
        ' .Days truncates to whole days, and the value is negative for dates before 2000.
        Me._BuildDateDiffInDays = buildDate.Subtract(New DateTime(2000, 1, 1)).Days
        ' "g" gives the current culture's short date plus short time.
        Me._DisplayBuildDate = String.Format("{0:g}", buildDate)
        Me._DisplayVersion = String.Format("{0}.{1}.{2}", Me._Version.Major, Me._Version.Minor, Me._Version.Build)
        Me._DisplayVersionWithBuildDate = String.Format("{0} ({1})", Me._DisplayVersion, Me._DisplayBuildDate)

    End Sub

    ''' <summary>
    ''' Returns the first existing copy of the file, searching roaming, then local, then legacy
    ''' maps, each from its highest version down.
    ''' </summary>
    Public Function GetLatestFilePath(filename As String) As FileInfo Implements IEnvironmentService.GetLatestFilePath

        Dim maps As SortedDictionary(Of Version, DirectoryInfo)() = {Me._SettingsPaths, Me._LocalSettingsPaths, Me._V1SettingsPaths}

        For Each m As SortedDictionary(Of Version, DirectoryInfo) In maps

            ' Reverse walks the ascending keys newest-first, so a file in V3.1 wins over the same
            ' file in V2.0.
            For Each v As Version In m.Keys.Reverse

                Dim fi As FileInfo = New FileInfo(Path.Combine(m(v).FullName, filename))
                If fi.Exists Then
                    Return fi
                End If

            Next

        Next

        ' Nothing when no version folder in any map contains the file.
        Return Nothing

    End Function

    ''' <summary>
    ''' Builds a version-to-folder map for one root. Folders whose names don't parse as versions are
    ''' ignored. When createCurrent is True, the running application's major.minor folder is added
    ''' and created if it is missing.
    ''' </summary>
    Private Function GetPathMap(basePath As String, Optional productPath As String = "Easy Product Finder", Optional createCurrent As Boolean = True) As SortedDictionary(Of Version, DirectoryInfo)

        Dim pathMap As New SortedDictionary(Of Version, DirectoryInfo)
        Dim root As DirectoryInfo = Me.CreateDirectory(basePath, SETTINGS_FOLDERNAME, productPath)

        For Each i As DirectoryInfo In root.GetDirectories()
            Dim v As Version = Me.StringToVersion(i.Name)
            If v IsNot Nothing Then pathMap.Add(v, i)
        Next

        Dim currentKey As New Version(My.Application.Info.Version.Major, My.Application.Info.Version.Minor, 0, 0)
        ' The ContainsKey check stops a duplicate Add, which would throw if a "V3.0" folder
        ' already exists.
        If createCurrent AndAlso Not pathMap.ContainsKey(currentKey) Then
            pathMap.Add(currentKey, Me.CreateDirectory(root.FullName, Me.VersionToString(currentKey)))
        End If

        Return pathMap

    End Function

    Private Function CreateDirectory(ParamArray pathElements As String()) As DirectoryInfo

        Dim dirName As String = Path.Combine(pathElements)
        Dim dir As DirectoryInfo = New DirectoryInfo(dirName)
        If Not dir.Exists Then dir.Create()
        Return dir

    End Function

    Private Function GetSettingsPathByReverseIndex(pathMap As IDictionary(Of Version, DirectoryInfo), index As Integer) As DirectoryInfo

        ' Returns Nothing when the map has fewer entries than the requested depth (for example,
        ' Previous on a single-entry map).
        If pathMap.Keys.Count < index Then Return Nothing
        ' Counts from the top of the ascending keys: with 3 keys and index 2, position 1 is taken,
        ' which is the second-highest version.
        Return pathMap(pathMap.Keys(pathMap.Keys.Count - index))

    End Function

    Private Function StringToVersion(v As String) As Version

        ' The match must cover the whole name: a capital V, then digits, a dot and digits. "V3.2"
        ' matches; "v3.2", "V3" and "V3.2.1" do not.
        Dim Pattern = "^V(?<major>\d+)\.(?<minor>\d+)$"

        Dim re = New Regex(Pattern)
        If re.IsMatch(v) Then
            Dim m As Match = re.Matches(v).Item(0)
            ' Digit runs too large for Integer make Integer.Parse throw OverflowException, which
            ' is not caught here.
            Return New Version(Integer.Parse(m.Groups("major").Value), Integer.Parse(m.Groups("minor").Value), 0, 0)
        End If
        Return Nothing

    End Function

    Private Function VersionToString(v As Version) As String

        ' Inverse of StringToVersion for the major and minor parts, so created folders are picked
        ' up again by the next scan.
        Return String.Format("V{0}.{1}", v.Major, v.Minor)

    End Function

    Public ReadOnly Property ProcessorId As String Implements IEnvironmentService.ProcessorId
        Get
            ' Runs a new WMI query on every read; nothing is cached.
            Return Me.GetID("ProcessorId", "Win32_Processor")
        End Get
    End Property

    Public ReadOnly Property MotherboardId As String Implements IEnvironmentService.MotherboardId
        Get
            Return Me.GetID("DeviceID", "Win32_MotherboardDevice")
        End Get
    End Property

    ''' <summary>
    ''' Reads one property from every instance of a WMI class, sorts the values and joins them with
    ''' "|". This gives a stable string regardless of enumeration order, for example "A|B" for two
    ''' devices. With no instances the result is an empty string.
    ''' </summary>
    Private Function GetID(itemProperty As String, itemType As String) As String

        Dim lstItems = New List(Of String)
        Using itemSearcher As New ManagementObjectSearcher($"SELECT {itemProperty} FROM {itemType}")
            For Each item As ManagementObject In itemSearcher.Get()
                ' DirectCast assumes the property is a string; a null value is added as Nothing,
                ' and String.Join then writes it as an empty segment.
                lstItems.Add(DirectCast(item.Item(itemProperty), String))
            Next
        End Using
        lstItems.Sort()
        Return String.Join("|", lstItems)

    End Function

End Class
