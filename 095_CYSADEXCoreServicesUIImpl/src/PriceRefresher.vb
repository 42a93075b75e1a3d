' Refreshes the prices of the project's product positions through the price service and publishes
' each result on the position's message channel. A public entry loads positions and reduces them
' to distinct ordercodes. It then starts a worker thread that asks the price service for a task,
' and blocks on one AutoResetEvent. The wait ends when the worker, a PricesChanged event or a
' StateChanged event for the same task id signals, or when the timeout expires. The delivered
' prices are matched to freshly loaded positions, with cached prices as a fallback, and standard
' variants follow the same fetch path.
Imports System.Threading
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Settings.Data
Imports NLog
Imports CommonServiceLocator

Public Class PriceRefresher
    Implements IDisposable

    Private Shared ReadOnly Log As ILogger = NLog.LogManager.GetLogger(GetType(PriceRefresher).FullName)
    Private Shared ReadOnly LogType As String = "PriceRefresher"

    ''' <summary>
    ''' Starts unsignaled and is reset before each fetch; one Set releases one WaitOne, and the
    ''' price and standard-variant fetches share it, so their waits must not overlap.
    ''' </summary>
    Private _CalculationFinished As New AutoResetEvent(False)
    ''' <summary>
    ''' Filled by the worker through the ByRef argument of GetPrices, compared with the task id of
    ''' incoming events, and emptied after the wait so events of an earlier task stop matching.
    ''' </summary>
    Private _TaskIdForRefreshPrices As String
    Private _TaskIdForRefreshStandardVariants As String
    ''' <summary>
    ''' Written only by the PricesChanged handler for the current task id; TryGetPrices sets it to
    ''' Nothing before each request.
    ''' </summary>
    Private _Prices As IDictionary(Of PriceKey, IPrice)
    Private _StandardVariants As IDictionary(Of PriceKey, IStandardVariant)

    ''' <summary>
    ''' Both services are resolved from the service locator when the instance is built; WithEvents
    ''' lets the Handles clauses below attach to the price service's events.
    ''' </summary>
    Private WithEvents _PriceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
    Private WithEvents _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

    ''' <summary>
    ''' Returns False with a message at the first failed step, and True without touching message
    ''' otherwise; an exception inside the Try is only logged and still yields True.
    ''' </summary>
    Public Function TryUpdateProjectPrices(ByRef message As String) As Boolean
        If Not _PriceService.DoGetPrices(True) Then
            message = "Price retrieval disabled or not available."
            Return False
        End If

        Try
            Dim positions As IEnumerable(Of IProductData) = Nothing
            If Not TryGetPositions(positions) Then
                message = "Loading failed"
                Return False
            End If
            ' A project without positions, or without any resolvable ordercode, ends successfully
            ' without starting a worker thread.
            If positions.Count = 0 Then
                Return True
            End If

            Dim ordercodes As IList(Of IOrdercodeBase) = Nothing
            If Not TryGetOrdercodes(positions, ordercodes) Then
                message = "Retrieving ordercodes failed"
                Return False
            End If
            If ordercodes.Count = 0 Then
                Return True
            End If

            Dim prices As IDictionary(Of PriceKey, IPrice) = Nothing
            If Not TryGetPrices(ordercodes, prices) Then
                message = "Retrieving prices failed"
                Return False
            End If
            ' Positions are loaded again after the wait, which can last up to the timeout, so
            ' prices are applied to the project data as it stands then.
            If Not TryGetPositions(positions) Then
                message = "Loading failed"
                Return False
            End If


            If Not TryUpdatePricePositions(positions, ordercodes, prices) Then
                message = "Updating failed"
                Return False
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Items of GetData that are not IProductData are dropped; since ToList returns a list,
    ''' possibly empty, the result is False only when the project service call throws.
    ''' </summary>
    Private Function TryGetPositions(ByRef positions As IEnumerable(Of IProductData)) As Boolean

        Dim result As Boolean = False
        positions = Nothing
        Try

            positions = ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService)().GetData().OfType(Of IProductData).ToList()
            result = Not positions Is Nothing
        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Positions without a resolvable ordercode are skipped, and positions sharing unmodified
    ''' ordercode text, ParentSeries and ParentOrdercode add one entry. The list exists before the
    ''' Try, so an exception leaves a partial list with False.
    ''' </summary>
    Private Function TryGetOrdercodes(ByRef positions As IEnumerable(Of IProductData), ByRef ordercodes As IList(Of IOrdercodeBase)) As Boolean
        Dim result As Boolean = False

        ordercodes = New List(Of IOrdercodeBase)

        Try
            Dim currentOC As IOrdercodeBase = Nothing
            Dim currentItem As IProductData
            Dim currentItemOrdercode As String = Nothing

            For Each currentItem In positions

                GetOrdercode(currentItem, currentOC, currentItemOrdercode)

                If Not currentOC Is Nothing Then

                    ' Parent values come from the position's Code; TryUpdatePricePositions matches
                    ' on the same three values, so both checks must change together.
                    If ordercodes.Any(Function(o) o.ToStringUnmodified() = currentItemOrdercode _
                    AndAlso o.ParentSeries = currentItem.Code.ParentSeries _
                    AndAlso o.ParentOrdercode = currentItem.Code.ParentOrdercode) Then
                        'do nothing, ordercode already added

                    Else
                        ordercodes.Add(currentOC)
                    End If
                End If
            Next

            result = True

        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' An IOC.IOrderCode is tested first and wrapped in an OrdercodeAdapter, an IOrdercodeBase is
    ''' used as is, anything else gives Nothing and an empty string. When the position or its
    ''' OriginalOrderCode is Nothing, only the ordercode is reset and callers skip the position.
    ''' </summary>
    Private Sub GetOrdercode(ByVal productData As IProductData, ByRef currentItemOrderCode As IOrdercodeBase, ByRef currentItemOrdercodeAsString As String)
        If Not productData Is Nothing AndAlso Not productData.Code.OriginalOrderCode Is Nothing Then
            If TypeOf productData.Code.OriginalOrderCode Is CYSADEX.Core.Model.IOC.IOrderCode Then
                currentItemOrderCode = New Tools.OrderCode.OrdercodeAdapter(productData.Code.OriginalOrderCode)
                currentItemOrdercodeAsString = currentItemOrderCode.ToStringUnmodified
            ElseIf TypeOf productData.Code.OriginalOrderCode Is IOrdercodeBase Then
                currentItemOrderCode = productData.Code.OriginalOrderCode
                currentItemOrdercodeAsString = currentItemOrderCode.ToStringUnmodified
            Else
                currentItemOrderCode = Nothing
                currentItemOrdercodeAsString = String.Empty
            End If
        Else
            currentItemOrderCode = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Follows the same type order as GetOrdercode, so its text equals the one used for matching;
    ''' without an ordercode it returns String.Empty.
    ''' </summary>
    Public Shared Function GetOrdercodeAsString(ByVal productData As IProductData) As String
        If Not productData Is Nothing AndAlso Not productData.Code.OriginalOrderCode Is Nothing Then
            If TypeOf productData.Code.OriginalOrderCode Is CYSADEX.Core.Model.IOC.IOrderCode Then
                Return New Tools.OrderCode.OrdercodeAdapter(productData.Code.OriginalOrderCode).ToStringUnmodified
            ElseIf TypeOf productData.Code.OriginalOrderCode Is IOrdercodeBase Then
                Return productData.Code.OriginalOrderCode.ToStringUnmodified
            End If
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns whether the wait was signaled before the timeout, not whether prices arrived: the
    ''' worker signals when no task starts, and StateChanged signals on TaskFinished or
    ''' ProviderFailure, both leaving _Prices Nothing.
    ''' </summary>
    Public Function TryGetPrices(ByVal ordercodes As IList(Of IOrdercodeBase), ByRef prices As IDictionary(Of PriceKey, IPrice)) As Boolean
        Dim result As Boolean = False
        prices = New Dictionary(Of PriceKey, IPrice)


        Try
            _CalculationFinished.Reset()
            _Prices = Nothing

            Dim priceRefreshTimeout As Integer = _SettingsService.GetSettings(Of SettingsApplicationData)(Nothing).PriceRefreshTimeout

            Dim calcThread As New Thread(AddressOf GetPricesWorker)

            Dim stopwatch As Stopwatch = Stopwatch.StartNew()

            calcThread.Start(ordercodes.ToList())
            ' A setting of 30 seconds or less is raised to 90: a setting of 20 waits 90 seconds, a
            ' setting of 45 waits 45.
            result = _CalculationFinished.WaitOne(TimeSpan.FromSeconds(If(priceRefreshTimeout <= 30, 90, priceRefreshTimeout)))
            ' Clearing the id right after the wait makes late events of this task fail the
            ' comparison in the handlers.
            _TaskIdForRefreshPrices = String.Empty

            stopwatch.Stop()

            ' _Prices holds the dictionary from a matching PricesChanged event of this call.
            ' It is cleared before the request, so it is Nothing when no such event has
            ' arrived, and the positions then take their cached prices.
            prices = _Prices

        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Its worker signals as soon as GetStandardVariants returns, so the wait covers only that
    ''' call, not a task that finishes later.
    ''' </summary>
    Public Function TryGetStandardVariants(ByVal ordercodes As IList(Of IOrdercodeBase), ByRef standardVariant As IDictionary(Of PriceKey, IStandardVariant)) As Boolean
        Dim result As Boolean = False
        standardVariant = New Dictionary(Of PriceKey, IStandardVariant)


        Try
            _CalculationFinished.Reset()

            Dim priceRefreshTimeout As Integer = _SettingsService.GetSettings(Of SettingsApplicationData)(Nothing).PriceRefreshTimeout

            Dim calcThread As New Thread(AddressOf GetStandardVariantsWorker)

            Dim stopwatch As Stopwatch = Stopwatch.StartNew()

            calcThread.Start(ordercodes.ToList())
            result = _CalculationFinished.WaitOne(TimeSpan.FromSeconds(If(priceRefreshTimeout <= 30, 90, priceRefreshTimeout)))
            _TaskIdForRefreshStandardVariants = String.Empty

            stopwatch.Stop()

            standardVariant = _StandardVariants

        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Started by TryGetPrices with the List(Of IOrdercodeBase) given to Thread.Start; the thread
    ''' discards the Boolean, so the outcome reaches the caller only through _CalculationFinished
    ''' and _Prices.
    ''' </summary>
    Public Function GetPricesWorker(items As Object) As Boolean
        Dim result As Boolean = False
        Try
            Dim ordercodes As List(Of IOrdercodeBase) = items

            _TaskIdForRefreshPrices = String.Empty
            ' GetPrices writes the task id into the field through its ByRef parameter and returns
            ' whether a task was started.
            Dim newTask As Boolean = _PriceService.GetPrices(ordercodes, _TaskIdForRefreshPrices)
            result = newTask

            If Not newTask Then
                _TaskIdForRefreshPrices = String.Empty
            End If

        Catch ex As Exception
            _TaskIdForRefreshPrices = String.Empty
            Log.Error(ex)
            Return False
        Finally
            ' Without a started task no event will come, so the waiting caller is released here,
            ' also when GetPrices throws; a started task releases it with its prices.
            If String.IsNullOrEmpty(_TaskIdForRefreshPrices) Then _CalculationFinished.Set()
        End Try
        Return result
    End Function

    Public Function GetStandardVariantsWorker(items As Object) As Boolean
        Dim result As Boolean = False
        Try
            Dim ordercodes As List(Of IOrdercodeBase) = items

            _TaskIdForRefreshStandardVariants = String.Empty
            Dim newTask As Boolean = _PriceService.GetStandardVariants(ordercodes, _TaskIdForRefreshStandardVariants)
            result = newTask

            If Not newTask Then
                _TaskIdForRefreshStandardVariants = String.Empty
            End If

        Catch ex As Exception
            _TaskIdForRefreshStandardVariants = String.Empty
            Log.Error(ex)
            Return False
        Finally
            ' Signals in every case, whether or not a task id was returned.
            _CalculationFinished.Set()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' For each position it finds the collected ordercode with the same text and parents, lets the
    ''' price service connect it to the given prices and publishes a PriceChangedMessage on the
    ''' position's channel. Positions that do not connect gather their cached price under PriceKey
    ''' of the collected ordercode for a recursive call.
    ''' </summary>
    Private Function TryUpdatePricePositions(positions As IEnumerable(Of IProductData), ordercodes As IList(Of IOrdercodeBase), prices As IDictionary(Of PriceKey, IPrice)) As Boolean
        Dim result As Boolean = False
        Try
            Dim currentOC As IOrdercodeBase = Nothing
            Dim currentItem As IProductData
            Dim currentItemOrdercode As String = Nothing
            Dim OC As IOrdercodeBase
            Dim price As IPrice = Nothing

            Dim retryWithoutPrice As New Dictionary(Of PriceKey, IPrice)


            Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

            For Each currentItem In positions

                GetOrdercode(currentItem, currentOC, currentItemOrdercode)

                If Not currentOC Is Nothing Then
                    OC = ordercodes.FirstOrDefault(Function(o) o.ToStringUnmodified() = currentItemOrdercode _
                        AndAlso o.ParentSeries = currentItem.Code.ParentSeries _
                        AndAlso o.ParentOrdercode = currentItem.Code.ParentOrdercode)

                    If Not OC Is Nothing Then
                        ' Receives the position's own ordercode and returns the chosen price
                        ' through the ByRef argument; prices is Nothing here when no PricesChanged
                        ' event arrived.
                        If _PriceService.ConnectOrdercodeWithPrices(currentOC, prices, price) Then
                            notificationService.Publish(Of PriceChangedMessage)(New MsgChannel(currentItem.Id), _
                                New PriceChangedMessage(price, currentOC.ToString, currentItemOrdercode))
                        Else
                            Dim priceFromCache As IPrice = _PriceService.GetPriceFromCache(currentOC)
                            Dim priceKey As PriceKey = New PriceKey(OC)
                            If Not priceFromCache Is Nothing Then
                                ' A second position resolving to the same OC overwrites the
                                ' entry with the same cached price.
                                retryWithoutPrice(priceKey) = priceFromCache
                            End If
                        End If
                    End If
                End If
            Next

            notificationService = Nothing

            ' Recurses only when some cached key is missing from the dictionary just used. Example
            ' with one position A: the service returned nothing for its key K and the cache holds
            ' P, so the call recurses with {K: P}; if A still does not connect, the new retry set
            ' is again {K: P}, every key is present, and recursion stops.
            If retryWithoutPrice.Any AndAlso (prices Is Nothing OrElse retryWithoutPrice.Keys.Any(Function(k) Not prices.ContainsKey(k))) Then
                TryUpdatePricePositions(positions, ordercodes, retryWithoutPrice)
            End If

            result = True
        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Runs the same load, ordercode and fetch steps as TryUpdateProjectPrices with the same
    ''' messages; the fetched dictionary stays local to this method.
    ''' </summary>
    Public Function TryUpdateStadardVariant(ByRef message As String) As Boolean
        If Not _PriceService.DoGetPrices(True) Then
            message = "Price retrieval disabled or not available."
            Return False
        End If

        Try
            Dim positions As IEnumerable(Of IProductData) = Nothing
            If Not TryGetPositions(positions) Then
                message = "Loading failed"
                Return False
            End If
            If positions.Count = 0 Then
                Return True
            End If

            Dim ordercodes As IList(Of IOrdercodeBase) = Nothing
            If Not TryGetOrdercodes(positions, ordercodes) Then
                message = "Retrieving ordercodes failed"
                Return False
            End If
            If ordercodes.Count = 0 Then
                Return True
            End If

            Dim prices As IDictionary(Of PriceKey, IStandardVariant) = Nothing
            If Not TryGetStandardVariants(ordercodes, prices) Then
                message = "Retrieving prices failed"
                Return False
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
        Return True
    End Function

    Private Sub _PriceService_PricesChanged(prices As IDictionary(Of PriceKey, CYSADEX.Core.IPrice), taskId As String) Handles _PriceService.PricesChanged
        ' Events of other tasks are ignored; the comparison ignores case.
        If String.Compare(_TaskIdForRefreshPrices, taskId, True) = 0 Then
            _Prices = prices
            _CalculationFinished.Set()
        End If
    End Sub

    ''' <summary>
    ''' Lets TryGetPrices return before the timeout even without a PricesChanged event; only the
    ''' price task id is compared, so the standard-variant fetch is not released here.
    ''' </summary>
    Private Sub _PriceService_StateChanged(message As String, pricestate As IPriceService.PriceState, taskid As String) Handles _PriceService.StateChanged
        If String.Compare(_TaskIdForRefreshPrices, taskid, True) = 0 Then
            If {IPriceService.PriceState.ProviderFailure, IPriceService.PriceState.TaskFinished}.Contains(pricestate) Then
                _CalculationFinished.Set()
            End If
        End If
    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' Assigning Nothing to the WithEvents fields detaches the Handles subscriptions, so the price
    ''' service no longer calls this instance's handlers; later calls do nothing more.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                _PriceService = Nothing
                _SettingsService = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
