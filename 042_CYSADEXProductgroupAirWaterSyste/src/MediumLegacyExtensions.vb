Imports System.Runtime.CompilerServices
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Data.Models

''' <summary>
''' The title picture of a series' media rows and its small image, as the active detail report reads
''' them.
''' </summary>
Public Module MediumLegacyExtensions

    ''' <summary>
    ''' The title picture is the first medium of type 1, the type the report base puts into
    ''' Picture_0; Nothing when the series has none.
    ''' </summary>
    <Extension>
    Public Function GetTitelImage(media As IEnumerable(Of MediumLegacy)) As MediumLegacy
        Return media.FirstOrDefault(Function(m) m.Typ = 1)
    End Function

    ''' <summary>
    ''' Loads FileSmall from the media folder; Nothing when the row names no file or the file is
    ''' missing.
    ''' </summary>
    <Extension>
    Public Function ImageSmall(medium As MediumLegacy) As System.Drawing.Image
        If String.IsNullOrWhiteSpace(medium.FileSmall) Then Return Nothing
        Dim file = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().MediaSmallDirectory.GetFiles(medium.FileSmall).FirstOrDefault()
        If file Is Nothing Then Return Nothing
        Return System.Drawing.Image.FromFile(file.FullName)
    End Function

End Module
