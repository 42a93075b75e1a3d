' Contract for converters that carry an Id and data-type metadata and process a ProjectItem
' together with XML documents keyed by Guid.
Imports CYSADEX.Core.Model.Projects

Imports System.Xml.Linq

Public Interface IProjectItemConverter

    Property Id() As String
    Property DataTypes() As String()
    Property DataAssembly() As String

    Sub ConvertProjectItems(ByVal projectItem As ProjectItem, ByVal convertibleItems As IDictionary(Of System.Guid, XDocument))

End Interface
