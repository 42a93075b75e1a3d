' Fills a grid DataTable with room-wizard results for air diffusers and then requests their
' prices. The constructor builds an AirDiffusersRoomWizardData from the wizard data and the series
' valid for the user's market area. ToPopulate stores the results on it, merges each result row
' into the table, renumbers rows within each series and starts the price request. Prices arrive
' through the price service's events, filtered by _PriceTaskId, and are passed on through the
' shared PricesAvailable event, so one subscription receives prices from every instance. Dispose
' detaches the price-service handlers.
Option Strict On
Imports System.Linq
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports System.Reflection
Imports CommonServiceLocator
Imports ServicesPrice = CYSADEX.Core.Services.Prices

Public Class WizardResults
    Implements IDisposable

    Private _data As Data.AirDiffusersRoomWizardData

    ''' <summary>
    ''' Set by ToPopulate and read by CalculationSucceded, so rows are merged only during a
    ''' ToPopulate call.
    ''' </summary>
    Private _dataTable As DataTable

    Private _WizardData As Data.AirDiffuserWizardData

    ''' <summary>
    ''' Shared, so listeners get prices from any instance; Nothing signals that no prices could be
    ''' obtained.
    ''' </summary>
    Public Shared Event PricesAvailable(prices As IDictionary(Of PriceKey, IPrice))
    Public Property WizardData() As Data.AirDiffuserWizardData
        Get
            Return _WizardData
        End Get
        Set(value As Data.AirDiffuserWizardData)
            _WizardData = value
        End Set
    End Property

    Friend ReadOnly Property RoomWizardData() As Data.AirDiffusersRoomWizardData
        Get
            Return _data
        End Get
    End Property

    ''' <summary>
    ''' Private so callers must supply wizard data, which the public constructor needs to build
    ''' RoomWizardData.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Sub New(wizardData As Data.AirDiffuserWizardData)
        Me.WizardData = wizardData
        CreateAirDiffusersRoomWizardData()
    End Sub

    ''' <summary>
    ''' Returns Nothing without touching results when no table is given; otherwise it returns the
    ''' same RoomWizardData instance the constructor built, now holding the results.
    ''' </summary>
    Public Function ToPopulate(dataTable As DataTable, results As SortedList(Of String, CYSADEX.Services.Wizard.Data.AirDiffuser.RoomWizardResult)) As Data.AirDiffusersRoomWizardData
        If dataTable Is Nothing Then
            Return Nothing
        End If

        _dataTable = dataTable

        RoomWizardData.Results = results

        ' Each result is merged by its key column, so a result already in the table overwrites its
        ' row instead of adding a duplicate.
        For Each res In results
            CalculationSucceded(res.Value.Index, CType(res.Value.ResultArray, Object()))
        Next

        RenumberSeries(dataTable)

        AddPrices(RoomWizardData)

        Return RoomWizardData
    End Function

    ''' <summary>
    ''' Numbers rows from 0 within each series in view order; for sorted series A, A, B the SeriePos
    ''' values become 0, 1, 0. The counter resets whenever Serie differs from the previous row.
    ''' </summary>
    Private Shared Sub RenumberSeries(dataTable As DataTable)
        Dim reNumber As String = String.Empty
        Dim pos As Integer = 0
        With dataTable.DefaultView

            ' The sort sets the numbering order: series, then QTYHidden, then the sound column.
            ' The column name contains the line break its header is built with.
            .Sort = "Serie ASC, QTYHidden ASC, LWA" & Environment.NewLine & "[dB(A)] ASC"
            For rowCount As Integer = 0 To .Count - 1
                If reNumber <> .Item(rowCount)("Serie").ToString Then
                    reNumber = .Item(rowCount)("Serie").ToString
                    pos = 0
                End If

                .Item(rowCount).Row("SeriePos") = pos
                pos += 1
            Next
        End With
        ' Commits the SeriePos edits so the rows are no longer marked as modified.
        dataTable.AcceptChanges()
    End Sub

    Public Function CreateAirDiffusersRoomWizardData() As Data.AirDiffusersRoomWizardData
        _data = New Data.AirDiffusersRoomWizardData(WizardData, GetRelevantSeries())
        Return _data
    End Function

    Private Function GetRelevantSeries() As String()

        Dim nodeDescriptionService = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.INodeDescriptionByMarketAreaRepository)
        Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        Dim assembly As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        ' Keeps only products whose WizardsList names this assembly, takes Serie coalesced with
        ' SerieAlias, and removes duplicates.
        Return nodeDescriptionService.GetValidProducts(settingsService.GetSettings(Of Settings.Data.SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country).Where(Function(i) assembly = i.WizardsList).Select(Function(i) i.Serie.Coalesce(i.SerieAlias)).Distinct.ToArray()

    End Function

    ''' <summary>
    ''' The filter compares the column named at GridHeaderPosition with the row's value at the same
    ''' position. The first match is overwritten column by column, with Nothing becoming
    ''' DBNull.Value. With no match, the array is appended as a new row.
    ''' </summary>
    Private Sub CalculationSucceded(counter As Integer, row As Object())
        ' Add new row.
        Dim existingRows As DataRow() = _dataTable.[Select](Data.AirDiffusersRoomWizardCalculations.GridHeaders(Data.AirDiffusersRoomWizardCalculations.GridHeaderPosition) & " = '" & CType(row(Data.AirDiffusersRoomWizardCalculations.GridHeaderPosition), String) & "'")
        If existingRows.Length > 0 Then
            For rowCount As Integer = 0 To row.Length - 1
                If row(rowCount) Is Nothing Then
                    existingRows(0)(rowCount) = DBNull.Value
                Else
                    existingRows(0)(rowCount) = row(rowCount)
                End If
            Next
        Else
            _dataTable.Rows.Add(row)
        End If

    End Sub

    ''' <summary>
    ''' Set from the result of GetPrices and cleared when prices arrive or an error state is
    ''' reported.
    ''' </summary>
    Private _IsGettingPrices As Boolean = False
    Private _PriceTaskId As String = String.Empty

    Private Sub AddPrices(data As Data.AirDiffusersRoomWizardData)

        ' With no results no price request is made and PricesAvailable is not raised.
        If data.Results Is Nothing OrElse data.Results.Count <= 0 Then
            Return
        End If

        ' One order code per result, built from the product's series and set to its stored
        ' order-code state, then wrapped for the price service.
        Dim ocList As List(Of Tools.Interchange.OrderCode.IOrdercodeBase) = data.Results.Values.Select(Function(ProductData As CYSADEX.Services.Wizard.Data.AirDiffuser.RoomWizardResult)
                                                                                                            Dim OC As Model.IOC.IOrderCode = Service.OCService.GetInstance.GetOrdercode(ProductData.ProductData.Serie, True)
                                                                                                            Service.OCService.GetInstance.SetState(OC, ProductData.ProductData.OrdercodeState)
                                                                                                            Return New Tools.OrderCode.OrdercodeAdapter(OC)
                                                                                                        End Function).Cast(Of Tools.Interchange.OrderCode.IOrdercodeBase)().ToList()

        Dim pricingService As ServicesPrice.IPriceService = ServiceLocator.Current.GetInstance(Of ServicesPrice.IPriceService)()
        ' Any handlers from an earlier call are detached first, so each is attached once; Dispose removes them.
        RemoveHandler pricingService.PricesChanged, AddressOf PriceService_PricesChanged
        RemoveHandler pricingService.StateChanged, AddressOf PriceService_StateChanged
        AddHandler pricingService.PricesChanged, AddressOf PriceService_PricesChanged
        AddHandler pricingService.StateChanged, AddressOf PriceService_StateChanged

        Try
            ' If GetPrices throws, listeners receive Nothing instead of prices.
            _IsGettingPrices = pricingService.GetPrices(ocList, _PriceTaskId)
        Catch ex As Exception
            _IsGettingPrices = False
            UpdateTableWithPrices(Nothing)
        End Try

    End Sub

    Private Sub PriceService_PricesChanged(prices As IDictionary(Of PriceKey, IPrice), taskId As String)
        ' Events for other task ids belong to other requests and are ignored.
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
            Return
        End If
        UpdateTableWithPrices(prices)
        _IsGettingPrices = False
    End Sub

    Private Sub PriceService_StateChanged(message As String, state As ServicesPrice.IPriceService.PriceState, taskId As String)
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
            Return
        End If
        ' Only Error and NoConnectionToPriceServer end the request, and listeners then receive
        ' Nothing. Other states leave the request pending.
        If state = ServicesPrice.IPriceService.PriceState.Error OrElse state = ServicesPrice.IPriceService.PriceState.NoConnectionToPriceServer Then
            UpdateTableWithPrices(Nothing)
            _IsGettingPrices = False
        End If
    End Sub

    ''' <summary>
    ''' The table itself is not changed here; prices only reach listeners of the shared event.
    ''' </summary>
    Private Shared Sub UpdateTableWithPrices(prices As IDictionary(Of PriceKey, IPrice))
        RaiseEvent PricesAvailable(prices)
    End Sub

#Region "IDisposable Support"
    Private _disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Handlers are removed only on the first explicit Dispose; later calls do nothing.
        If Not Me._disposedValue Then
            If disposing Then
                Dim pricingService As ServicesPrice.IPriceService = ServiceLocator.Current.GetInstance(Of ServicesPrice.IPriceService)()
                RemoveHandler pricingService.PricesChanged, AddressOf PriceService_PricesChanged
                RemoveHandler pricingService.StateChanged, AddressOf PriceService_StateChanged
            End If
        End If
        Me._disposedValue = True
    End Sub


    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
