' Caches prices for rows under a key made of the price list, ordercode presentation, parent series
' and parent ordercode, and fetches missing prices in the background from the located price
' service. A request first fills rows from the cache. Rows still unpriced go to the service in a
' reduced table, and the returned task id is tracked as running. When the service reports that
' task's table, its prices are cached under the price list that was current at request time, and
' the id moves to the completed bag. A Windows Forms timer then raises PricesAvailable once per
' completed id, and GetData copies the now cached prices into rows.
Imports System.Collections.Concurrent
Imports System.Windows.Forms
Imports CYSADEX.Core.Services.Prices
Imports CommonServiceLocator
Imports NLog

Friend Class Broker
    Implements IDisposable
    Implements IBroker

    ''' <summary>
    ''' Links one priced row to its cache key; Done is set once the cached price has been written
    ''' into the row, so GetReducedDataTable leaves that row out.
    ''' </summary>
    Private Class KeyRowPair
        Property Key As PriceBrokerKey
        Property Row As DataRow
        Property Done As Boolean
    End Class

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(Broker).FullName)
    Private Shared ReadOnly LogType As String = "Broker"

    Public Event PricesAvailable As PricesAvailableEventHandler Implements IBroker.PricesAvailable

    ''' <summary>
    ''' Timer period in milliseconds; with 500, a completed task is announced at most about half a
    ''' second after the service reports it.
    ''' </summary>
    Private _Interval As Integer = 500
    ''' <summary>
    ''' Ids handed out by the service whose tables have not yet arrived; a bag allows duplicates and
    ''' has no Remove, hence the take-and-restore loop in the update handler.
    ''' </summary>
    Private _RunningTasks As New ConcurrentBag(Of String)
    ''' <summary>
    ''' Ids whose prices are already cached but not yet announced; drained by the timer tick.
    ''' </summary>
    Private _CompletedTasks As New ConcurrentBag(Of String)
    ''' <summary>
    ''' Price list string captured when each task was requested, so results land under the key the
    ''' requester looks up even if the current list changes meanwhile.
    ''' </summary>
    Private _TaskPriceLists As New ConcurrentDictionary(Of String, String)

    ''' <summary>
    ''' The plain and advanced caches are separate, and the adapter's Advanced flag picks which one
    ''' is read and written; entries are only ever added, never replaced or removed.
    ''' </summary>
    Private _PriceCache As New ConcurrentDictionary(Of PriceBrokerKey, String)
    Private _PriceCacheAdvanced As New ConcurrentDictionary(Of PriceBrokerKey, IPrice)

    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Created lazily on the first request; being a Windows Forms timer, its Tick runs on the
    ''' thread that owns the message loop.
    ''' </summary>
    Private WithEvents _Timer As Timer = Nothing
    Private Sub StartTimer()
        If _Timer Is Nothing Then
            _Timer = New Timer
            _Timer.Interval = _Interval
            _Timer.Start()
        End If
    End Sub

    Private WithEvents _PriceService As IPriceService = Nothing

    ''' <summary>
    ''' Because the field is WithEvents, assigning it attaches the PriceTableUpdated handler, and
    ''' setting it to Nothing detaches it again.
    ''' </summary>
    Private Sub SetPriceService()
        If _PriceService Is Nothing Then
            _PriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

        End If
    End Sub

    ''' <summary>
    ''' Returns True when every priceable row was filled from the cache, including when the table
    ''' has no such rows; otherwise it starts a service request and returns False, setting taskId
    ''' only if the service accepted the request.
    ''' </summary>
    Private Function RequestData(ByVal dataTable As DataTable, ByVal adapter As IPriceTableAdapter, ByRef taskId As String) As Boolean Implements IBroker.RequestData
        Dim ocRowPairs As IList(Of KeyRowPair) = GetKeyRowList(dataTable, adapter)

        SetPriceService()
        StartTimer()

        ' Writes cached prices into the matching rows and marks them Done as a side effect, which
        ' the reduced table depends on.
        If AllPricesAdded(ocRowPairs, adapter) Then
            Return True
        Else
            ' Only undone rows go to the service; for example, 10 priceable rows with 7 cached
            ' send a 3-row table.
            Dim reducedDataTable As DataTable = GetReducedDataTable(ocRowPairs, dataTable)
            Dim myTaskId As String = String.Empty
            ' Captured before the call so the result is cached under the price list in effect when
            ' the request was made.
            Dim requestPriceList As String = GetCurrentPriceListString()

            ' taskId stays unchanged when the service is missing or refuses, so the caller gets
            ' False with no task to wait for.
            If _PriceService IsNot Nothing AndAlso _PriceService.GetPrices(reducedDataTable, adapter, myTaskId) Then
                taskId = String.Copy(myTaskId)
                _TaskPriceLists(myTaskId) = requestPriceList
                _RunningTasks.Add(myTaskId)
            Else
                If _PriceService Is Nothing Then
                    ' query later
                    _PriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

                End If
            End If

            Return False
        End If
    End Function

    ''' <summary>
    ''' Fills rows from the cache only, without contacting the service; True means no priceable row
    ''' is still missing a price.
    ''' </summary>
    Private Function GetData(ByVal dataTable As DataTable, ByVal adapter As IPriceTableAdapter) As Boolean Implements IBroker.GetData
        Dim ocRowPairs As IList(Of KeyRowPair) = GetKeyRowList(dataTable, adapter)
        Return AllPricesAdded(ocRowPairs, adapter)
    End Function

    Private _PriceListToTableAdapter As IPriceTableAdapter

    ''' <summary>
    ''' Wraps each item as a row of a one-column table and wraps the typed adapter as a table
    ''' adapter, then reuses the table path; the field keeps only the latest wrapper.
    ''' </summary>
    Private Function RequestData(Of T)(ByVal dataList As IEnumerable(Of T), ByVal adapter As IPriceListAdapter(Of T), ByRef taskId As String) As Boolean Implements IBroker.RequestData
        _PriceListToTableAdapter = New PriceListToTableAdapter(Of T)(adapter)
        Return RequestData(GetAsDataTable(Of T)(dataList), _PriceListToTableAdapter, taskId)
    End Function


    ''' <summary>
    ''' Same wrapping as the generic RequestData, but only reads from the cache.
    ''' </summary>
    Private Function GetData(Of T)(ByVal dataList As System.Collections.Generic.IEnumerable(Of T), ByVal adapter As IPriceListAdapter(Of T)) As Boolean Implements IBroker.GetData
        _PriceListToTableAdapter = New PriceListToTableAdapter(Of T)(adapter)
        Return GetData(GetAsDataTable(Of T)(dataList), _PriceListToTableAdapter)
    End Function

    Private myRessourcesDisposed As Boolean = False
    ''' <summary>
    ''' The timer is disposed only when called from Dispose(); dropping the service reference also
    ''' unhooks its event handler. Exceptions are logged and not rethrown.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing Then
                    If _Timer IsNot Nothing Then
                        _Timer.Dispose()
                        _Timer = Nothing
                    End If
                End If

                _PriceService = Nothing

            End If
            myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        End Try

    End Sub

    Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Asks the price service for the current price list on every call, so GetKeyRowList queries it
    ''' once per row.
    ''' </summary>
    Private Function CreateCacheKey(ByVal adapter As IPriceTableAdapter, ByVal row As DataRow) As PriceBrokerKey
        Return CreateCacheKey(adapter, row, GetCurrentPriceListString())
    End Function

    ''' <summary>
    ''' Returns an empty string when no price list is current, so all such rows share that key part.
    ''' </summary>
    Private Function GetCurrentPriceListString() As String
        Dim currentPriceList As IPriceList = ServiceLocator.Current.GetInstance(Of IPriceService).CurrentPriceList
        Return If(currentPriceList IsNot Nothing, currentPriceList.ToString(), String.Empty)
    End Function

    Private Function CreateCacheKey(ByVal adapter As IPriceTableAdapter, ByVal row As DataRow, ByVal currentPriceListString As String) As PriceBrokerKey
        Return New PriceBrokerKey(currentPriceListString, adapter.GetOrdercodePresentation(row),
                                  adapter.GetOrdercodeParentSeries(row),
                                  adapter.GetOrdercodeParentOrdercode(row))
    End Function

    ''' <summary>
    ''' Builds one column named Model typed as T, with one row per item holding the item itself; an
    ''' empty sequence gives an empty table.
    ''' </summary>
    Private Function GetAsDataTable(Of T)(ByVal dataList As System.Collections.Generic.IEnumerable(Of T)) As DataTable
        Dim dataTable As DataTable = New DataTable
        dataTable.Columns.Add("Model", GetType(T))

        For Each model As T In dataList
            Dim row As DataRow = dataTable.NewRow()
            row(0) = model
            dataTable.Rows.Add(row)
        Next

        Return dataTable
    End Function

    ''' <summary>
    ''' Rows with no ordercode, or flagged to omit a price, are left out entirely, so they never
    ''' block AllPricesAdded and are never requested.
    ''' </summary>
    Private Function GetKeyRowList(ByVal dataTable As DataTable, ByVal adapter As IPriceTableAdapter) As IList(Of KeyRowPair)
        Dim list As New List(Of KeyRowPair)
        For Each row As DataRow In dataTable.Rows
            If adapter.CreateOrdercode(row) IsNot Nothing AndAlso adapter.OmitPrice(row) = False Then
                list.Add(New KeyRowPair With {.Key = CreateCacheKey(adapter, row), .Row = row})
            End If
        Next
        Return list
    End Function

    ''' <summary>
    ''' Does not stop at the first miss, so every cached row is filled even when the result is
    ''' False.
    ''' </summary>
    Private Function AllPricesAdded(ByVal keyRowList As IList(Of KeyRowPair), ByVal adapter As IPriceTableAdapter) As Boolean
        Dim allAdded As Boolean = True
        For Each pair As KeyRowPair In keyRowList
            If adapter.Advanced Then
                If _PriceCacheAdvanced.ContainsKey(pair.Key) Then
                    adapter.WritePriceAdvanced(pair.Row, _PriceCacheAdvanced(pair.Key))
                    pair.Done = True
                Else
                    allAdded = False
                End If
            Else
                If _PriceCache.ContainsKey(pair.Key) Then
                    adapter.WritePrice(pair.Row, _PriceCache(pair.Key))
                    pair.Done = True
                Else
                    allAdded = False
                End If
            End If

        Next

        Return allAdded
    End Function

    Private Sub AddToCache(ByVal table As DataTable, ByVal adapter As IPriceTableAdapter)
        AddToCache(table, adapter, GetCurrentPriceListString())
    End Sub

    ''' <summary>
    ''' Uses the same row filter as GetKeyRowList, so the keys stored here match the keys that
    ''' requests look up.
    ''' </summary>
    Private Sub AddToCache(ByVal table As DataTable, ByVal adapter As IPriceTableAdapter, ByVal priceList As String)
        For Each row As DataRow In table.Rows
            If adapter.CreateOrdercode(row) IsNot Nothing AndAlso adapter.OmitPrice(row) = False Then
                Dim key As PriceBrokerKey = CreateCacheKey(adapter, row, priceList)
                Dim ok As Boolean = False
                ' If another thread adds the key between the check and TryAdd, TryAdd fails and
                ' the next pass sees the key and exits; the first stored price always wins.
                While ok = False
                    If adapter.Advanced Then
                        If _PriceCacheAdvanced.ContainsKey(key) Then
                            Exit While
                        End If
                        ok = _PriceCacheAdvanced.TryAdd(key, adapter.ReadPriceAdvanced(row))
                    Else
                        If _PriceCache.ContainsKey(key) Then
                            Exit While
                        End If
                        ok = _PriceCache.TryAdd(key, adapter.ReadPrice(row))
                    End If
                End While
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clone copies only the schema, and ImportRow copies each undone row, so the caller's rows
    ''' stay in their own table.
    ''' </summary>
    Private Function GetReducedDataTable(ByVal ocRowPairs As IList(Of KeyRowPair), ByVal dataTable As DataTable) As DataTable
        Dim _DataTable As DataTable = dataTable.Clone()
        For Each pair As KeyRowPair In ocRowPairs
            If pair.Done = False Then
                _DataTable.ImportRow(pair.Row)
            End If
        Next
        Return _DataTable
    End Function

    ''' <summary>
    ''' Ignores events for ids this broker never started or has already finished.
    ''' </summary>
    Private Sub _PriceService_PriceTableUpdated(ByVal table As System.Data.DataTable, ByVal taskId As String, ByVal adapter As IPriceTableAdapter) Handles _PriceService.PriceTableUpdated
        If _RunningTasks.Count > 0 AndAlso _RunningTasks.Contains(taskId) Then
            Dim requestPriceList As String = Nothing
            ' Falls back to the current price list when no list was recorded for the id.
            If _TaskPriceLists.TryRemove(taskId, requestPriceList) Then
                AddToCache(table, adapter, requestPriceList)
            Else
                AddToCache(table, adapter)
            End If
            _CompletedTasks.Add(taskId)

            Dim takenId As String = Nothing
            Dim otherIds As New List(Of String)
            ' Takes items until no copy of taskId remains, setting the others aside; for example,
            ' with A, B and C running and B done, A and C are taken in whatever order the bag
            ' yields them and are added back afterwards.
            While _RunningTasks.Contains(taskId)
                If _RunningTasks.TryTake(takenId) AndAlso takenId <> taskId Then
                    otherIds.Add(takenId)
                End If
            End While
            For Each otherId As String In otherIds
                _RunningTasks.Add(otherId)
            Next
        End If
    End Sub

    Private Sub OnCheckPrices(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Timer.Tick
        Dim myTaskId As String = String.Empty

        ' Raises one PricesAvailable per completed id on the timer's thread, carrying the id the
        ' requester received from RequestData.
        While Not _CompletedTasks.IsEmpty
            If _CompletedTasks.TryTake(myTaskId) Then
                RaiseEvent PricesAvailable(Me, New PricesAvailableEventArgs(myTaskId))
            End If
        End While
    End Sub
End Class
