' Contract for a service that holds an array of project item converters and checks a project item
' inside a zip archive for content they can convert.
Namespace Converter
Public Interface IProjectItemConverterService
    Property ProjectItemConverters As IProjectItemConverter()
    Sub CheckForConvertibleItems(file As Ionic.Zip.ZipFile, projectItem As Model.Projects.ProjectItem)
End Interface
End Namespace
