' The request messages and enums of the price web service's contract, as its callers build and read
' them, written in the form the service's proxy generator gives them.

<System.Serializable(),
 System.Xml.Serialization.XmlInclude(GetType(StartUpInfosRequest)),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class PriceListRequest
    Inherits RequestMessage

    Public Property MarketArea() As String

End Class

<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class PricesRequestMessage
    Inherits RequestMessage

    Public Property Requests() As PriceRequest()

    Public Property PriceListId() As Guid

End Class

<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class QuoteRequestMessage
    Inherits RequestMessage

    Public Property UseAutomaticNumbering As Boolean

    Public Property QuoteNumber As String

    Public Property QuoteLines As QuoteRequestLine()

    Public Property QuoteFootText As String()

End Class

<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class CommissioningServiceRequest
    Inherits RequestMessage

    Public Property MarketArea() As String

End Class

<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Diagnostics.DebuggerStepThrough(),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Class ELNOLORServicesRequest
    Inherits RequestMessage

    Public Property MarketArea() As String

End Class

''' <summary>
''' The state of a result. Success answers a request that was served; OK is the state of the
''' offer infos part of the start-up infos.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Enum MessageStates

    Success

    OK

    NotAvailable

    AuthenticationFailed

    GeneralServerError

End Enum

''' <summary>
''' Which users a price list is meant for: everyone, or only those with internal rights.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.Xml.Serialization.XmlType([Namespace]:="http://fentario.de/intranet")>
Public Enum InformationLevel

    [Public]

    Internal

End Enum
