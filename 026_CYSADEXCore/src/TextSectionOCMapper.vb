Imports System.Xml.Serialization

''' <summary>
''' XmlSerializer only accepts these derived types in a member typed as TextSectionOCMapper if
''' they are listed here.
''' </summary>
<XmlInclude(GetType(TextSectionMethodTextSupplier))>
<XmlInclude(GetType(TextSectionPlainText))>
Partial Public Class TextSectionOCMapper
    Inherits TextSection

End Class
