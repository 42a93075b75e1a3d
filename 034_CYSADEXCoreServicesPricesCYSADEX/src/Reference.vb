' Acts as a SOAP client for a remote pricing and quoting service. Each remote operation is offered
' as a blocking method and as a pair of ...Async overloads that end by raising a matching
' ...Completed event. Blocking calls hand their arguments to the base protocol's Invoke and cast
' the first returned object to the result type. Asynchronous calls pass a cached callback to
' InvokeAsync, and that callback wraps the outcome in a per-operation event-args object. The Url
' and UseDefaultCredentials properties share the useDefaultCredentialsSetExplicitly flag. Because
' of this, default credentials switched on for a localhost endpoint are switched off again when
' the endpoint moves elsewhere, unless the caller chose them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The binding attribute ties every SoapDocumentMethod below to the binding named
''' zalneroWebServiceSoap. The two XmlInclude attributes register ResultMessage and RequestMessage
''' with the XML serializer, so instances of them can be written and read where a base type is
''' declared.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="zalneroWebServiceSoap", [Namespace]:="http://microsoft.com/webservices/"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ResultMessage)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(RequestMessage))>  _
Public Class zalneroWebService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' One completion callback per operation. Each stays Nothing until the first asynchronous call
    ''' of that operation creates it, and is then reused for every later call on this client.
    ''' </summary>
    Private GetStartUpInfosOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ArePricesAvailableOperationCompleted As System.Threading.SendOrPostCallback
    
    Private CheckCredentialsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetPriceListsNewOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetCurrentPricesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetStandardVariantsOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetCurrentOfferInfosOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GetELNOLORServicesOperationCompleted As System.Threading.SendOrPostCallback
    
    Private GenerateQuoteOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' True once the caller has set UseDefaultCredentials, or when the constructor found a
    ''' non-local URL. While it is False, the Url setter may turn default credentials back off.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    Public Sub New()
        MyBase.New
        ' The endpoint is read from the application settings, and the assignment already runs
        ' through the shadowed Url setter below.
        Me.Url = My.MySettings.Default.CYSADEX_Core_Services_Prices_CYSADEXService_zalneroWebService
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            ' Setting the value through the shadowed property marks it as explicit, so the flag
            ' must be cleared on the next line, in this order. Otherwise a later move to a remote
            ' URL would keep default credentials switched on.
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            ' Any non-local endpoint counts as an explicit choice, so later Url changes never
            ' alter the credentials setting by themselves.
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    ''' <summary>
    ''' Shadows the base Url so that moving the client away from a localhost endpoint can undo the
    ''' automatic credential setting made in the constructor.
    ''' </summary>
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' All three conditions must hold: the old URL is local, the caller has not chosen the
            ' credentials setting, and the new URL is not local. Example: a client built for
            ' localhost on port 8080 whose Url is then set to a remote host on port 80 gets
            ' default credentials turned off. Had the caller set UseDefaultCredentials in between,
            ' the flag would be True and the setting would stay.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                ' Writes the base property directly, because going through the shadowed setter
                ' would mark this automatic change as the caller's explicit choice.
                MyBase.UseDefaultCredentials = false
            End If
            ' The old URL has to be tested above, before this assignment replaces it.
            MyBase.Url = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadows the base property only to record that the caller made the choice; the value itself
    ''' stays in the base class.
    ''' </summary>
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            ' From here on, the Url setter leaves the credentials setting alone for the life of
            ' this client.
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each ...Completed event fires once per finished asynchronous call of its operation. Its args
    ''' carry the result array, error, cancellation flag and user state taken from the base class's
    ''' completion args.
    ''' </summary>
    Public Event GetStartUpInfosCompleted As GetStartUpInfosCompletedEventHandler
    
    Public Event ArePricesAvailableCompleted As ArePricesAvailableCompletedEventHandler
    
    Public Event CheckCredentialsCompleted As CheckCredentialsCompletedEventHandler
    
    Public Event GetPriceListsNewCompleted As GetPriceListsNewCompletedEventHandler
    
    Public Event GetCurrentPricesCompleted As GetCurrentPricesCompletedEventHandler
    
    Public Event GetStandardVariantsCompleted As GetStandardVariantsCompletedEventHandler
    
    Public Event GetCurrentOfferInfosCompleted As GetCurrentOfferInfosCompletedEventHandler
    
    Public Event GetELNOLORServicesCompleted As GetELNOLORServicesCompletedEventHandler
    
    Public Event GenerateQuoteCompleted As GenerateQuoteCompletedEventHandler
    
    ''' <summary>
    ''' Document/literal, wrapped: the request body is one element named after the operation that
    ''' contains the Request parameter, and the reply is unwrapped into a single return value.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetStartUpInfos", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetStartUpInfos(ByVal Request As StartUpInfosRequest) As StartUpInfosResult
        ' Invoke blocks until the reply arrives and throws on a SOAP fault or transport error. The
        ' returned array holds the return value first, and this operation has no out parameters to
        ' follow it.
        Dim results() As Object = Me.Invoke("GetStartUpInfos", New Object() {Request})
        Return CType(results(0),StartUpInfosResult)
    End Function
    
    ''' <summary>
    ''' The completion args then carry Nothing as UserState, so a handler cannot tell overlapping
    ''' calls of this operation apart by their state.
    ''' </summary>
    Public Overloads Sub GetStartUpInfosAsync(ByVal Request As StartUpInfosRequest)
        Me.GetStartUpInfosAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GetStartUpInfosAsync(ByVal Request As StartUpInfosRequest, ByVal userState As Object)
        ' Built lazily so that one delegate serves every asynchronous call of this operation
        ' instead of a new one per call.
        If (Me.GetStartUpInfosOperationCompleted Is Nothing) Then
            Me.GetStartUpInfosOperationCompleted = AddressOf Me.OnGetStartUpInfosOperationCompleted
        End If
        ' Returns at once. The base class sends the request in the background and later invokes
        ' the cached callback with an InvokeCompletedEventArgs, posted through the synchronization
        ' context captured when the call started.
        Me.InvokeAsync("GetStartUpInfos", New Object() {Request}, Me.GetStartUpInfosOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetStartUpInfosOperationCompleted(ByVal arg As Object)
        ' GetStartUpInfosCompletedEvent is the hidden field behind the event. When no handler is
        ' attached, nothing is raised and the outcome, including any error, is dropped.
        If (Not (Me.GetStartUpInfosCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The whole Results array is passed on, so its first element is the value the blocking
            ' method would have returned.
            RaiseEvent GetStartUpInfosCompleted(Me, New GetStartUpInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/ArePricesAvailable", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ArePricesAvailable() As Boolean
        ' New Object(-1) {} is an empty array: the operation takes no parameters, yet Invoke still
        ' needs an argument array.
        Dim results() As Object = Me.Invoke("ArePricesAvailable", New Object(-1) {})
        ' The reply's single value is unboxed to Boolean.
        Return CType(results(0),Boolean)
    End Function
    
    Public Overloads Sub ArePricesAvailableAsync()
        Me.ArePricesAvailableAsync(Nothing)
    End Sub
    
    Public Overloads Sub ArePricesAvailableAsync(ByVal userState As Object)
        If (Me.ArePricesAvailableOperationCompleted Is Nothing) Then
            Me.ArePricesAvailableOperationCompleted = AddressOf Me.OnArePricesAvailableOperationCompleted
        End If
        ' The empty argument array is passed again here, matching the blocking call.
        Me.InvokeAsync("ArePricesAvailable", New Object(-1) {}, Me.ArePricesAvailableOperationCompleted, userState)
    End Sub
    
    Private Sub OnArePricesAvailableOperationCompleted(ByVal arg As Object)
        If (Not (Me.ArePricesAvailableCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ArePricesAvailableCompleted(Me, New ArePricesAvailableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Both credentials travel as byte arrays that the serializer writes as base64Binary text in
    ''' the message body. The text encoding used to produce the bytes is left to the caller.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/CheckCredentials", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CheckCredentials(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Username() As Byte, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Password() As Byte) As Boolean
        ' Arguments go into the array in parameter order, Username then Password, which is the
        ' order of the serialized elements.
        Dim results() As Object = Me.Invoke("CheckCredentials", New Object() {Username, Password})
        Return CType(results(0),Boolean)
    End Function
    
    Public Overloads Sub CheckCredentialsAsync(ByVal Username() As Byte, ByVal Password() As Byte)
        Me.CheckCredentialsAsync(Username, Password, Nothing)
    End Sub
    
    Public Overloads Sub CheckCredentialsAsync(ByVal Username() As Byte, ByVal Password() As Byte, ByVal userState As Object)
        If (Me.CheckCredentialsOperationCompleted Is Nothing) Then
            Me.CheckCredentialsOperationCompleted = AddressOf Me.OnCheckCredentialsOperationCompleted
        End If
        ' Both credential arrays are forwarded in the same order as in the blocking call, together
        ' with the caller's userState.
        Me.InvokeAsync("CheckCredentials", New Object() {Username, Password}, Me.CheckCredentialsOperationCompleted, userState)
    End Sub
    
    Private Sub OnCheckCredentialsOperationCompleted(ByVal arg As Object)
        If (Not (Me.CheckCredentialsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Whether the service accepted the credentials is found in the first element of the
            ' Results array, once Error is Nothing and Cancelled is False.
            RaiseEvent CheckCredentialsCompleted(Me, New CheckCredentialsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetPriceListsNew", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetPriceListsNew(ByVal Request As PriceListRequest) As PriceListResult
        ' The request object is serialized as a whole, so what reaches the service is whatever the
        ' serializer writes for PriceListRequest.
        Dim results() As Object = Me.Invoke("GetPriceListsNew", New Object() {Request})
        Return CType(results(0),PriceListResult)
    End Function
    
    Public Overloads Sub GetPriceListsNewAsync(ByVal Request As PriceListRequest)
        Me.GetPriceListsNewAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GetPriceListsNewAsync(ByVal Request As PriceListRequest, ByVal userState As Object)
        If (Me.GetPriceListsNewOperationCompleted Is Nothing) Then
            Me.GetPriceListsNewOperationCompleted = AddressOf Me.OnGetPriceListsNewOperationCompleted
        End If
        Me.InvokeAsync("GetPriceListsNew", New Object() {Request}, Me.GetPriceListsNewOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetPriceListsNewOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetPriceListsNewCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetPriceListsNewCompleted(Me, New GetPriceListsNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetCurrentPrices", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetCurrentPrices(ByVal Request As PricesRequestMessage) As PricesResultMessage
        ' The reply is cast to PricesResultMessage. An object of another type in results(0) would
        ' make this cast throw InvalidCastException.
        Dim results() As Object = Me.Invoke("GetCurrentPrices", New Object() {Request})
        Return CType(results(0),PricesResultMessage)
    End Function
    
    Public Overloads Sub GetCurrentPricesAsync(ByVal Request As PricesRequestMessage)
        Me.GetCurrentPricesAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GetCurrentPricesAsync(ByVal Request As PricesRequestMessage, ByVal userState As Object)
        If (Me.GetCurrentPricesOperationCompleted Is Nothing) Then
            Me.GetCurrentPricesOperationCompleted = AddressOf Me.OnGetCurrentPricesOperationCompleted
        End If
        Me.InvokeAsync("GetCurrentPrices", New Object() {Request}, Me.GetCurrentPricesOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetCurrentPricesOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetCurrentPricesCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetCurrentPricesCompleted(Me, New GetCurrentPricesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Takes the same PricesRequestMessage as GetCurrentPrices, so one request object can be sent
    ''' to either operation; only the SOAP action and the result type differ.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetStandardVariants", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetStandardVariants(ByVal Request As PricesRequestMessage) As StandardVariantResultMessage
        Dim results() As Object = Me.Invoke("GetStandardVariants", New Object() {Request})
        Return CType(results(0),StandardVariantResultMessage)
    End Function
    
    Public Overloads Sub GetStandardVariantsAsync(ByVal Request As PricesRequestMessage)
        Me.GetStandardVariantsAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GetStandardVariantsAsync(ByVal Request As PricesRequestMessage, ByVal userState As Object)
        If (Me.GetStandardVariantsOperationCompleted Is Nothing) Then
            Me.GetStandardVariantsOperationCompleted = AddressOf Me.OnGetStandardVariantsOperationCompleted
        End If
        ' Keeps its own callback and event, so completions of this operation never raise
        ' GetCurrentPricesCompleted even though the request type is shared.
        Me.InvokeAsync("GetStandardVariants", New Object() {Request}, Me.GetStandardVariantsOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetStandardVariantsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetStandardVariantsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetStandardVariantsCompleted(Me, New GetStandardVariantsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetCurrentOfferInfos", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetCurrentOfferInfos(ByVal Request As OfferRequestMessage) As OfferResultMessage
        ' OfferRequestMessage goes out and OfferResultMessage comes back, through the same
        ' blocking Invoke-and-cast path as the other operations.
        Dim results() As Object = Me.Invoke("GetCurrentOfferInfos", New Object() {Request})
        Return CType(results(0),OfferResultMessage)
    End Function
    
    Public Overloads Sub GetCurrentOfferInfosAsync(ByVal Request As OfferRequestMessage)
        Me.GetCurrentOfferInfosAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GetCurrentOfferInfosAsync(ByVal Request As OfferRequestMessage, ByVal userState As Object)
        If (Me.GetCurrentOfferInfosOperationCompleted Is Nothing) Then
            Me.GetCurrentOfferInfosOperationCompleted = AddressOf Me.OnGetCurrentOfferInfosOperationCompleted
        End If
        Me.InvokeAsync("GetCurrentOfferInfos", New Object() {Request}, Me.GetCurrentOfferInfosOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetCurrentOfferInfosOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetCurrentOfferInfosCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetCurrentOfferInfosCompleted(Me, New GetCurrentOfferInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetELNOLORServices", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetELNOLORServices(ByVal Request As ELNOLORServicesRequest) As ELNOLORServicesResult
        ' Sends the ELNOLORServicesRequest as the only element of the argument array and casts the
        ' first reply value to ELNOLORServicesResult.
        Dim results() As Object = Me.Invoke("GetELNOLORServices", New Object() {Request})
        Return CType(results(0),ELNOLORServicesResult)
    End Function
    
    Public Overloads Sub GetELNOLORServicesAsync(ByVal Request As ELNOLORServicesRequest)
        Me.GetELNOLORServicesAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GetELNOLORServicesAsync(ByVal Request As ELNOLORServicesRequest, ByVal userState As Object)
        If (Me.GetELNOLORServicesOperationCompleted Is Nothing) Then
            Me.GetELNOLORServicesOperationCompleted = AddressOf Me.OnGetELNOLORServicesOperationCompleted
        End If
        Me.InvokeAsync("GetELNOLORServices", New Object() {Request}, Me.GetELNOLORServicesOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetELNOLORServicesOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetELNOLORServicesCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Completions for this operation are reported only through
            ' GetELNOLORServicesCompleted, with the caller's userState passed back unchanged.
            RaiseEvent GetELNOLORServicesCompleted(Me, New GetELNOLORServicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GenerateQuote", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GenerateQuote(ByVal Request As QuoteRequestMessage) As QuoteResultMessage
        ' QuoteRequestMessage is the only argument. The first reply value is returned as
        ' QuoteResultMessage.
        Dim results() As Object = Me.Invoke("GenerateQuote", New Object() {Request})
        Return CType(results(0),QuoteResultMessage)
    End Function
    
    Public Overloads Sub GenerateQuoteAsync(ByVal Request As QuoteRequestMessage)
        Me.GenerateQuoteAsync(Request, Nothing)
    End Sub
    
    Public Overloads Sub GenerateQuoteAsync(ByVal Request As QuoteRequestMessage, ByVal userState As Object)
        If (Me.GenerateQuoteOperationCompleted Is Nothing) Then
            Me.GenerateQuoteOperationCompleted = AddressOf Me.OnGenerateQuoteOperationCompleted
        End If
        ' Like the other asynchronous starts, this does not wait. Results, errors and cancellation
        ' are reported only through GenerateQuoteCompleted.
        Me.InvokeAsync("GenerateQuote", New Object() {Request}, Me.GenerateQuoteOperationCompleted, userState)
    End Sub
    
    Private Sub OnGenerateQuoteOperationCompleted(ByVal arg As Object)
        If (Not (Me.GenerateQuoteCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GenerateQuoteCompleted(Me, New GenerateQuoteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Forwards to the base class, which cancels the pending asynchronous call started with the
    ''' same userState object. That operation's Completed event then reports the cancellation.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
    
    ''' <summary>
    ''' Treats an endpoint as local when its host is localhost in any letter case and its port is
    ''' 1024 or higher.
    ''' </summary>
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        ' A missing URL counts as not local, so no Uri is built from it.
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' A string that is not an absolute URI makes the Uri constructor throw UriFormatException.
        ' That exception then surfaces from the client's constructor or from the Url setter.
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class
