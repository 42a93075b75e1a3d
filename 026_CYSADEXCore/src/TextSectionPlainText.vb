Imports System.Xml.Serialization

''' <summary>
''' This class adds no override, so its GetText returns the base String.Empty and TextRule skips
''' it.
''' </summary>
<XmlInclude(GetType(TextSectionMethodTextSupplier))>
Public Class TextSectionPlainText
    Inherits TextSection
End Class
