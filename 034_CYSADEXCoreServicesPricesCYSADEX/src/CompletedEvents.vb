' The event handlers and event arguments of the asynchronous calls of zalneroWebService, in the
' form the service's proxy generator gives them.

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GetStartUpInfosCompletedEventHandler(ByVal sender As Object, ByVal e As GetStartUpInfosCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GetStartUpInfosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Holds the values the call returned, as the proxy packed them. Result reads only element 0,
    ''' so a Nothing or empty array makes Result throw once no error or cancellation was recorded.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' This is Friend, so only code in this assembly creates it. Exception, cancelled and userState
    ''' go to AsyncCompletedEventArgs, which exposes them to the handler as Error, Cancelled and
    ''' UserState.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' The array reference is stored, not copied, so later changes the caller makes to the same
        ' array show through Result.
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' This is the typed view of the call's return value. Check Error and Cancelled first, or be
    ''' ready for the exception the getter raises.
    ''' </summary>
    Public ReadOnly Property Result() As StartUpInfosResult
        Get
            ' If the call was cancelled, this throws InvalidOperationException. If it failed, it
            ' throws TargetInvocationException wrapping Error. A failed call therefore never
            ' yields a value from its results array.
            Me.RaiseExceptionIfNecessary
            ' A Nothing element comes back as Nothing. An element of any other type throws
            ' InvalidCastException.
            Return CType(Me.results(0),StartUpInfosResult)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the availability completion. Sender is the object that raised
''' the event, and e carries a Boolean result.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub ArePricesAvailableCompletedEventHandler(ByVal sender As Object, ByVal e As ArePricesAvailableCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ArePricesAvailableCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' This uses the same guard as the start-up infos result, but casts to Boolean.
    ''' </summary>
    Public ReadOnly Property Result() As Boolean
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element converts to False instead of throwing, so a missing answer reads
            ' the same as an explicit False.
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the credentials check completion, with a Boolean result in e.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub CheckCredentialsCompletedEventHandler(ByVal sender As Object, ByVal e As CheckCredentialsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class CheckCredentialsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Boolean
        Get
            Me.RaiseExceptionIfNecessary
            ' As with the availability answer, Nothing in element 0 yields False, which the
            ' handler cannot tell apart from a real False.
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the price list completion, whose e carries a PriceListResult.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GetPriceListsNewCompletedEventHandler(ByVal sender As Object, ByVal e As GetPriceListsNewCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GetPriceListsNewCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' For this reference-type result, a Nothing element passes through as Nothing, so a handler
    ''' needs a Nothing check besides checking Error.
    ''' </summary>
    Public ReadOnly Property Result() As PriceListResult
        Get
            Me.RaiseExceptionIfNecessary
            ' The guard above runs first, so this cast is reached only for a call that neither
            ' failed nor was cancelled.
            Return CType(Me.results(0),PriceListResult)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the current prices completion, whose e carries a
''' PricesResultMessage.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GetCurrentPricesCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrentPricesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GetCurrentPricesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As PricesResultMessage
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element passes through as Nothing. A value of another type throws
            ' InvalidCastException.
            Return CType(Me.results(0),PricesResultMessage)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the standard variants completion, whose e carries a
''' StandardVariantResultMessage.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GetStandardVariantsCompletedEventHandler(ByVal sender As Object, ByVal e As GetStandardVariantsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GetStandardVariantsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As StandardVariantResultMessage
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StandardVariantResultMessage)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the offer infos completion, whose e carries an
''' OfferResultMessage.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GetCurrentOfferInfosCompletedEventHandler(ByVal sender As Object, ByVal e As GetCurrentOfferInfosCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GetCurrentOfferInfosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As OfferResultMessage
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element passes through as Nothing, after the cancellation and error check
            ' above.
            Return CType(Me.results(0),OfferResultMessage)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the services completion, whose e carries an
''' ELNOLORServicesResult.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GetELNOLORServicesCompletedEventHandler(ByVal sender As Object, ByVal e As GetELNOLORServicesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GetELNOLORServicesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As ELNOLORServicesResult
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element passes through as Nothing. A value of another type throws
            ' InvalidCastException.
            Return CType(Me.results(0),ELNOLORServicesResult)
        End Get
    End Property
End Class

''' <summary>
''' This is the handler signature for the quote completion, whose e carries a QuoteResultMessage.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
Public Delegate Sub GenerateQuoteCompletedEventHandler(ByVal sender As Object, ByVal e As GenerateQuoteCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class GenerateQuoteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As QuoteResultMessage
        Get
            Me.RaiseExceptionIfNecessary
            ' Like every Result here, this reads element 0 only after RaiseExceptionIfNecessary
            ' has passed.
            Return CType(Me.results(0),QuoteResultMessage)
        End Get
    End Property
End Class
