Imports System.Xml.Serialization

''' <summary>
''' Lets XmlSerializer read TextSectionMethodTextSupplier objects where a TextSectionPlainText
''' is declared.
''' </summary>
<XmlInclude(GetType(TextSectionMethodTextSupplier))>
Partial Public Class TextSectionPlainText
    Inherits TextSection
End Class
