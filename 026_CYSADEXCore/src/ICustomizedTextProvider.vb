' Produces customized specification text from XML and builds an options table.
Imports System.Data
Imports System.Xml

Public Interface ICustomizedTextProvider

    Function GetCustomizedSpecificationText(xml As XmlDocument) As String
    Function CreateCustomizedOptionsTable() As DataTable

End Interface
