''' <summary>
''' Exposes the runtime environment to the rest of the program. It gives settings directories in
''' three families: settings, local settings and V1 settings. Each family offers a current or latest
''' path, a path per Version, and the list of available versions, plus its root path. It also
''' provides temp and updater temp directories and the settable startup directory. Other members
''' cover the program version with display strings and build-date age in days, the media
''' directories, and motherboard and processor identifiers. GetLatestFilePath resolves a file name
''' to a FileInfo. Settable flags hold service mode, the service pipe and client, and the user's
''' internal and quotation rights.
''' </summary>
Public Interface IEnvironmentService
    ReadOnly Property CurrentSettingsPath As IO.DirectoryInfo
    ReadOnly Property PreviousSettingsPath As IO.DirectoryInfo
    ReadOnly Property SettingsPath(v As Version) As IO.DirectoryInfo
    ReadOnly Property SettingsVersions As IEnumerable(Of Version)
    ReadOnly Property CurrentLocalSettingsPath As IO.DirectoryInfo
    ReadOnly Property PreviousLocalSettingsPath As IO.DirectoryInfo
    ReadOnly Property LocalSettingsPath(v As Version) As IO.DirectoryInfo
    ReadOnly Property LocalSettingsVersions As IEnumerable(Of Version)
    ReadOnly Property LatestV1SettingsPath As IO.DirectoryInfo
    ReadOnly Property V1SettingsPath(v As Version) As IO.DirectoryInfo
    ReadOnly Property V1SettingsVersions As IEnumerable(Of Version)
    ReadOnly Property TempPath As IO.DirectoryInfo
    ReadOnly Property UpdaterTempPath As IO.DirectoryInfo
    Property ApplicationStartupPath As IO.DirectoryInfo
    ReadOnly Property Version As Version
    ReadOnly Property DisplayVersionWithBuildDate As String
    ReadOnly Property DisplayVersion As String
    ReadOnly Property DisplayBuildDate As String
    ReadOnly Property BuildDateDiffInDays As Integer
    ReadOnly Property MediaGalleryDirectory As IO.DirectoryInfo
    ReadOnly Property MediaSmallDirectory As IO.DirectoryInfo
    ReadOnly Property MediaApplicationDirectory As IO.DirectoryInfo
    ReadOnly Property MediaVideoDirectory As IO.DirectoryInfo
    ReadOnly Property MediaFallbackDirectory As IO.DirectoryInfo
    ReadOnly Property MotherboardId As String
    ReadOnly Property ProcessorId As String
    ReadOnly Property LocalSettingsRootPath As IO.DirectoryInfo
    ReadOnly Property SettingsRootPath As IO.DirectoryInfo
    ReadOnly Property LegacySettingsRootPath As IO.DirectoryInfo
    Function GetLatestFilePath(filename As String) As IO.FileInfo

    Property IsRunningAsService As Boolean
    ''' <summary>
    ''' is used to identify the pipe (e.g. GlobalRoot/Pipe/FileCompareService-serialized)
    ''' </summary>
    Property ServicePipeExtension As String
    Property ServiceClient As String
    Property HasUserInternalRights As Boolean
    Property HasUserQuotationRights As Boolean
End Interface
