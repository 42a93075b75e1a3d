' Declares the contract for asynchronous price requests and the values their reports carry. A
' caller starts GetPrices or GetStandardVariants, either on a DataTable read through an
' IPriceTableAdapter or on a list of order codes. It keeps the taskId returned by reference,
' matches it in the state and result events, and can pass it to CancelGetPrices. Result
' dictionaries are keyed by PriceKey, and the ConnectOrdercode methods find one order code's entry
' in them.
Imports Tools.Interchange.OrderCode

Namespace Prices
    ''' <summary>
    ''' Fetches price lists, prices and standard variants from the price server. The asynchronous
    ''' requests return a task id and report through StateChanged and PricesChanged,
    ''' StandardVariantsChanged or PriceTableUpdated.
    ''' </summary>
    Public Interface IPriceService

        ''' <summary>
        ''' The state of a price request. The other names stand for the same few states.
        ''' </summary>
        Enum PriceState
            ''' <summary>
            ''' With no explicit values these count from zero, so Ready is 0, the value of an unset
            ''' PriceState, and Finished is 4.
            ''' </summary>
            Ready
            Working
            Canceled
            Failed
            Finished
            ''' <summary>
            ''' Each alias has its target's number, so a comparison with Canceled also matches
            ''' Cancelled, Abort and Aborted, and ToString may return any name of the group.
            ''' </summary>
            Cancelled = Canceled
            Abort = Canceled
            Aborted = Canceled
            ''' <summary>
            ''' Every failure reason here equals Failed, so a handler cannot tell them apart by
            ''' state and must rely on the message.
            ''' </summary>
            [Error] = Failed
            ServiceError = Failed
            ProviderFailure = Failed
            NoConnectionToPriceServer = Failed
            NoDataAvailable = Failed
            PriceNotCalculable = Failed
            Cyclic = Failed
            OfflineMode = Failed
            Completed = Finished
            Done = Finished
            TaskFinished = Finished
        End Enum

        Delegate Sub StateChangedEventHandler(ByVal message As String, ByVal state As PriceState, ByVal taskId As String)
        Delegate Sub PricesChangedEventHandler(ByVal prices As IDictionary(Of PriceKey, IPrice), ByVal taskId As String)
        Delegate Sub StandardVariantsChangedEventHandler(ByVal standardVariants As IDictionary(Of PriceKey, IStandardVariant), ByVal taskId As String)
        ''' <summary>
        ''' The adapter comes back with the table so a handler can read each row through ReadPrice
        ''' or ReadPriceAdvanced, as the adapter's Advanced flag selects.
        ''' </summary>
        Delegate Sub PriceTableUpdatedEventHandler(ByVal table As DataTable, ByVal taskId As String, ByVal adapter As IPriceTableAdapter)
        Delegate Sub PriceTableStateChangedEventHandler(ByVal message As String, ByVal state As PriceState, ByVal taskId As String)

        Event StateChanged As StateChangedEventHandler
        Event PricesChanged As PricesChangedEventHandler
        Event StandardVariantsChanged As StandardVariantsChangedEventHandler
        Event PriceTableUpdated As PriceTableUpdatedEventHandler
        Event PriceTableStateChanged As PriceTableStateChangedEventHandler

        Property UseCache As Boolean
        Property CurrentPriceList As IPriceList

        ''' <summary>
        ''' True when prices are shown and the credentials are set, in the saved or the unsaved
        ''' settings.
        ''' </summary>
        Function DoGetPrices(Optional ByVal unsaved As Boolean = False) As Boolean
        Function DoGetPrices(ByVal settings As ISettingsPricesData) As Boolean

        Function GetBroker() As IBroker
        Function GetPriceLists(ByVal handleAuthFailure As Boolean) As List(Of IPriceList)
        Function CreatePriceListsNew(ByVal data() As CYSADEXService.ServerPriceList, ByVal state As CYSADEXService.MessageStates, ByVal handleAuthFailure As Boolean) As List(Of IPriceList)
        Sub SynchronizePriceListsSettings(ByRef newLists As List(Of IPriceList), ByVal save As Boolean)
        Function SynchronizePriceLists(ByRef preserveUserData As List(Of IPriceList), ByRef preserveListAndGroupData As List(Of IPriceList)) As List(Of IPriceList)
        Function GetELNOLORServicesForMarketArea(ByVal handleAuthFailure As Boolean) As List(Of ITNCService)
        Function TryGenerateQuote(ByRef quoteData As Quotation) As Boolean

        ''' <summary>
        ''' The Out attribute makes price an out parameter for C# callers, while
        ''' ConnectOrdercodeWithStandardVariants lacks it and appears there as ref.
        ''' </summary>
        Function ConnectOrdercodeWithPrices(ByVal code As IOrdercodeBase, ByVal prices As IDictionary(Of PriceKey, IPrice), <System.Runtime.InteropServices.Out()> ByRef price As IPrice) As Boolean
        Function ConnectOrdercodeWithStandardVariants(ByVal code As IOrdercodeBase, ByVal standardVariants As IDictionary(Of PriceKey, IStandardVariant), ByRef standardVariant As IStandardVariant) As Boolean

        Sub CancelGetPrices(ByVal taskId As String)
        ''' <summary>
        ''' taskId is ByRef so the call can hand back the id that the later reports for this request
        ''' carry.
        ''' </summary>
        Function GetPrices(ByVal table As DataTable, ByVal adapter As IPriceTableAdapter, ByRef taskId As String) As Boolean
        Function GetPrices(ByVal ordercodes As List(Of IOrdercodeBase), ByRef taskId As String) As Boolean
        Function GetStandardVariants(ByVal ordercodes As List(Of IOrdercodeBase), ByRef taskId As String) As Boolean
        Function GetPricesFromCache(ByVal ordercodes As List(Of IOrdercodeBase)) As List(Of IPrice)
        Function GetPriceFromCache(ByVal ordercode As IOrdercodeBase) As IPrice

    End Interface
End Namespace
