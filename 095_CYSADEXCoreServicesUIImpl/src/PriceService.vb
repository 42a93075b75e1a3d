' Fetches prices and standard variants for order codes from a web service, and turns server price
' lists, services and quotes into settings and product-data objects for the UI. A caller's order
' codes are split into parts and accessories, de-duplicated and turned into requests by
' CreateRequests. The nested PriceManager runs them on a worker thread against a process-wide
' result cache. It posts completion back through an AsyncOperation to
' PriceManager_GetPricesCompleted or PriceManagerGetStandardVariantsCompleted, which raise
' PricesChanged or StandardVariantsChanged and then StateChanged, tagged with the task id returned
' by GetPrices. PriceTableFiller uses that path to fill DataTable rows through an adapter. Every
' retrieval first requires DoGetPrices, and an authentication failure asks the user whether to
' switch prices off.
#Region "Imports"

Imports System.Linq
Imports System.IO
Imports System.Data
Imports System.Threading
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading.Tasks
Imports System.Reflection

Imports Tools
Imports Tools.OrderCode
Imports Tools.Interchange.OrderCode
Imports CommonServiceLocator

Imports CYSADEX
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.Prices.CYSADEXService
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions

Imports NLog

Imports MessageStates = CYSADEX.Core.Services.Prices.CYSADEXService.MessageStates
Imports ResultMessage = CYSADEX.Core.Services.Prices.CYSADEXService.ResultMessage

Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

#End Region

''' <summary>
''' Each instance owns one PriceManager and a registry of running table fillers, but the result
''' caches and the cache flag inside PriceManager are Shared, so every PriceService instance shares
''' them.
''' </summary>
Public Class PriceService
	Implements IPriceService
	Implements IDisposable

	''' <summary>
	''' Logger for this class
	''' </summary>
	Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(PriceService).FullName)

	Private Shared ReadOnly LogType As String = "PriceService"

	Private Shared ReadOnly PRICELISTS_TABLENAME As String = "PriceLists"
	Private Shared ReadOnly PRICEGROUPS_TABLENAME As String = "PriceListsGroups"

	''' <summary>
	''' Shared across instances; GetPrices and GetStandardVariants add each batch's request count to
	''' it with Interlocked, so concurrent calls from worker and UI threads do not lose updates.
	''' </summary>
	Private Shared _Count As Long = 0

	''' <summary>
	''' Field initializers such as _PriceManager run before this body, so the AddHandler calls below
	''' attach to an existing manager. The services are resolved before anything that uses them.
	''' </summary>
	Public Sub New()
		_NotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
		_SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
		_TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
		_WebCommService = ServiceLocator.Current.GetInstance(Of IWebCommunicationService)
		AddHandler _PriceManager.GetPricesCompleted, AddressOf PriceManager_GetPricesCompleted
		AddHandler _PriceManager.GetStandardVariantsCompleted, AddressOf PriceManagerGetStandardVariantsCompleted
		' The language subscription keeps this thread's UI culture in step with later language
		' changes. The market-area handler does nothing.
		_NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
		_NotificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged)

		Dim unitsSettings As SettingsUnitsData = _SettingsService.GetSettings(Of SettingsUnitsData)()

		' SingleOrDefault throws if two languages share the same Presentation value. With no
		' match, uiLanguage is Nothing and ChangeUiCulture leaves the culture as it is.
		Dim uiLanguage As Language = SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = unitsSettings.Language)
		ChangeUiCulture(uiLanguage)
	End Sub

	''' <summary>
	''' Sets CurrentUICulture on the calling thread only, and only when it differs. Completion
	''' handlers and PriceTableFiller call this again because they may run on other threads, whose
	''' culture decides the language of translated status texts.
	''' </summary>
	Private Sub ChangeUiCulture(ByVal uiLanguage As Language)
		If uiLanguage IsNot Nothing Then
			Dim cultureInfo As System.Globalization.CultureInfo = Culture.GetLanguageCultureInfo(uiLanguage)
			If Not cultureInfo.Equals(Threading.Thread.CurrentThread.CurrentUICulture) Then
				Threading.Thread.CurrentThread.CurrentUICulture = cultureInfo
			End If
		End If
	End Sub

	''' <summary>
	''' Current price cache
	''' </summary>
	Private _PriceManager As New PriceManager
	''' <summary>
	''' Keyed by PriceTableFiller.TaskId. Entries are added in GetPrices(table, …) and removed by
	''' CancelGetPrices or OnPriceTableUpdated. Every access locks on the dictionary itself.
	''' </summary>
	Private _PriceTableFillers As New Dictionary(Of String, PriceTableFiller)
	''' <summary>
	''' Guards only the CurrentPriceList property; CurrentPriceListString reads the field without
	''' taking this lock.
	''' </summary>
	Private _CurrentPriceListLockObject As Object = New Object
	Private _CurrentPriceList As IPriceList

	Private _NotificationService As INotificationService
	Private _SettingsService As ISettingsService
	Private _TranslationService As ITranslatingService
	Private _WebCommService As IWebCommunicationService

#Region "Event Declarations"
	Public Event PriceTableUpdated As IPriceService.PriceTableUpdatedEventHandler Implements IPriceService.PriceTableUpdated

	Public Event PriceTableStateChanged As IPriceService.PriceTableStateChangedEventHandler Implements IPriceService.PriceTableStateChanged

	Public Event PricesChanged As IPriceService.PricesChangedEventHandler Implements IPriceService.PricesChanged
	Public Event StandardVariantsChanged As IPriceService.StandardVariantsChangedEventHandler Implements IPriceService.StandardVariantsChanged

	Public Event StateChanged As IPriceService.StateChangedEventHandler Implements IPriceService.StateChanged
#End Region

	''' <summary>
	''' Forwards to PriceManager's Shared flag, so switching it on one service switches caching for
	''' all instances and for requests already queued.
	''' </summary>
	Private Property UseCache As Boolean Implements IPriceService.UseCache
		Get
			Return PriceManager.UseCache
		End Get
		Set(value As Boolean)
			PriceManager.UseCache = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the currently active <see cref="IPriceList"></see>
	''' </summary>
	Private Property CurrentPriceList As IPriceList Implements IPriceService.CurrentPriceList
		Get
			Dim result As IPriceList = Nothing

			SyncLock (_CurrentPriceListLockObject)
				' The getter hands out a fresh clone on each call, so callers can change the
				' returned list without touching the stored one. Two gets also return two distinct
				' objects.
				result = If(Me._CurrentPriceList Is Nothing,
							Nothing,
							CloneExtensions.CloneDataContract(Of IPriceList)(Me._CurrentPriceList))
			End SyncLock

			Return result
		End Get
		Set(value As IPriceList)
			SyncLock (_CurrentPriceListLockObject)
				' The setter stores a clone, so the caller's later edits to its own object do not
				' leak into the active list.
				Me._CurrentPriceList = If(value Is Nothing,
										  Nothing,
										  CloneExtensions.CloneDataContract(Of IPriceList)(value))
			End SyncLock
		End Set
	End Property

	''' <summary>
	''' Returns the active list's InternalId, or an empty string when no list is set. CreateRequests
	''' passes it for every request.
	''' </summary>
	Private ReadOnly Property CurrentPriceListString As String
		Get
			Return If(_CurrentPriceList Is Nothing,
					  String.Empty,
					  _CurrentPriceList.InternalId)
		End Get
	End Property

	''' <summary>
	''' Every retrieval path in this class passes True, so credentials and ShowPrices edited in the
	''' settings dialog take effect before they are saved.
	''' </summary>
	Private Function DoGetPrices(Optional unsaved As Boolean = False) As Boolean Implements IPriceService.DoGetPrices
		If unsaved Then
			Return DoGetPrices(_SettingsService.GetUnsavedSettings(Of SettingsPricesData))
		End If

		Return DoGetPrices(_SettingsService.GetSettings(Of SettingsPricesData))
	End Function

	Private Function DoGetPrices(settings As ISettingsPricesData) As Boolean Implements IPriceService.DoGetPrices
		' All three must hold: prices switched on, and both the user name and the password set.
		' Only Nothing fails the credential checks; empty strings pass.
		Return (settings.ShowPrices AndAlso (settings.FentarioNetUser IsNot Nothing) AndAlso (settings.FentarioNetPassword IsNot Nothing))
	End Function

	''' <summary>
	''' Returns a new Broker on every call; nothing is cached or shared.
	''' </summary>
	Public Function GetBroker() As IBroker Implements IPriceService.GetBroker
		Return New Broker()
	End Function

	''' <summary>
	''' Returns Nothing when the web call failed, since PriceManager.GetPriceLists swallows errors.
	''' Otherwise the result is whatever CreatePriceListsNew yields for the server's state and data.
	''' </summary>
	Private Function GetPriceLists(ByVal handleAuthFailure As Boolean) As List(Of IPriceList) Implements IPriceService.GetPriceLists
		Dim pricelistsResult As List(Of IPriceList) = Nothing
		Dim priceListResult As CYSADEXService.PriceListResult = PriceManager.GetPriceLists()
		If priceListResult IsNot Nothing Then
			pricelistsResult = CreatePriceListsNew(priceListResult.PriceLists, priceListResult.State, handleAuthFailure)
		End If
		Return pricelistsResult
	End Function


	''' <summary>
	''' Returns Nothing in three cases: an authentication failure that the caller asks to handle
	''' (after the user prompt), Nothing data, and any exception while converting. In the last case
	''' the whole list is dropped, not returned half built.
	''' </summary>
	Private Function CreatePriceListsNew(data() As CYSADEXService.ServerPriceList, state As MessageStates, handleAuthFailure As Boolean) As List(Of IPriceList) Implements IPriceService.CreatePriceListsNew
		Dim pricelists As List(Of IPriceList) = Nothing

		' With handleAuthFailure False, an AuthenticationFailed state is not treated specially and
		' whatever data came back is still converted.
		If state = MessageStates.AuthenticationFailed AndAlso handleAuthFailure Then
			HandleAuthenticationFailure()
			Return pricelists
		End If

		If data Is Nothing Then
			Return pricelists
		End If

		Try
			pricelists = New List(Of IPriceList)

			For Each pricelist As CYSADEXService.ServerPriceList In data
				Dim pricegroups As New List(Of IPriceGroup)

				' A server list whose Groups is Nothing makes this loop throw, which makes the
				' whole method return Nothing.
				For Each pricegroup As CYSADEXService.ServerPriceGroup In pricelist.Groups
					Dim priceGroupResult As IPriceGroup = New Settings.Data.PriceGroup(pricegroup.Id, pricegroup.LegacyId, pricegroup.Name, pricegroup.DisplayName, pricegroup.Sort)
					priceGroupResult.Surcharge = Convert.ToDouble(pricegroup.UserSurcharge)
					priceGroupResult.Rebate = Convert.ToDouble(pricegroup.UserRebate)
					priceGroupResult.Comment = pricegroup.UserComment
					pricegroups.Add(priceGroupResult)
				Next

				Dim pricelistResult As New Settings.Data.PriceList(pricelist.Id,
																   pricelist.InternalId,
																   pricelist.MarketArea,
																   pricelist.Company,
																   pricelist.CountryShort,
																   pricelist.ValidFrom,
																   pricelist.ValidTo,
																   pricelist.Year,
																   pricelist.Sort,
																   pricelist.DisplayName,
																   pricegroups,
																   pricelist.CurrencyIsoCode)

				' Lists keep the server's order; no sorting happens here, although Sort is passed
				' through.
				pricelists.Add(CType(pricelistResult, IPriceList))
			Next
		Catch ex As Exception
			pricelists = Nothing
		End Try

		Return pricelists
	End Function

	''' <summary>
	''' Merges fresh lists into the unsaved price settings and keeps the user's per-group surcharge,
	''' rebate and comment. Nothing input, or a Nothing merge result, leaves the settings untouched.
	''' Save controls whether the change is persisted now or stays pending.
	''' </summary>
	Private Sub SynchronizePriceListsSettings(ByRef newLists As List(Of IPriceList), ByVal save As Boolean) Implements IPriceService.SynchronizePriceListsSettings
		If newLists Is Nothing Then
			Exit Sub
		End If

		Dim unsavedPricesData As SettingsPricesData = _SettingsService.GetUnsavedSettings(Of SettingsPricesData)()
		Dim pricelistsResult As List(Of IPriceList) = SynchronizePriceLists(unsavedPricesData.PriceLists, newLists)
		If pricelistsResult Is Nothing Then
			Exit Sub
		End If

		unsavedPricesData.PriceLists = pricelistsResult

		If save Then
			_SettingsService.Save(Of SettingsPricesData)()
		End If
	End Sub

	''' <summary>
	''' Synchronizes price lists in settings with fresh data from web service.
	''' </summary>
	''' <returns>New list with surcharge values preserved, or null on error</returns>
	Private Function SynchronizePriceLists(ByRef preserveUserData As List(Of IPriceList), ByRef preserveListAndGroupData As List(Of IPriceList)) As List(Of IPriceList) Implements IPriceService.SynchronizePriceLists
		' The two parameters play fixed roles: the first supplies the user's group values, the
		' second supplies the list and group structure that is returned. Both are ByRef but are
		' never reassigned here.
		Dim result As List(Of IPriceList) = Nothing

		Try
			' If either side is missing, the other is returned as it is, so a first run with no
			' stored lists simply adopts the server data.
			If preserveUserData Is Nothing Then
				result = preserveListAndGroupData
				Exit Try
			End If

			If preserveListAndGroupData Is Nothing Then
				result = preserveUserData
				Exit Try
			End If

			Dim user As IPriceList
			Dim newGroup As IPriceGroup
			For Each newList As IPriceList In preserveListAndGroupData
				' Lists are matched by Id. SingleOrDefault throws when the stored lists hold the
				' same Id twice; the Catch then returns the stored lists unchanged.
				user = preserveUserData.SingleOrDefault(Function(ol) (newList.Id.CompareTo(ol.Id) = 0))
				If user Is Nothing Then
					Continue For
				End If

				' Company data is copied onto the stored list object, so the stored list is
				' updated in place even though the fresh list is what gets returned.
				user.Company = newList.Company
				user.CompanyCountryIso2Letter = newList.CompanyCountryIso2Letter

				' The loop variable is the fresh group and newGroup is the stored one. For
				' example, a stored group G with surcharge 5 and a fresh G with surcharge 0 leaves
				' the returned G with surcharge 5.
				For Each oldGroup As IPriceGroup In newList.Groups
					newGroup = user.Groups.SingleOrDefault(Function(og) (oldGroup.Id.CompareTo(og.Id) = 0))
					' Groups that only the server has keep the server's values; stored groups the
					' server no longer sends are dropped with their list.
					If newGroup Is Nothing Then
						Continue For
					End If

					oldGroup.Surcharge = newGroup.Surcharge
					oldGroup.Rebate = newGroup.Rebate
					oldGroup.Comment = newGroup.Comment
				Next
			Next

			' The result is the fresh collection. Stored lists that the server no longer sends are
			' not carried over.
			result = preserveListAndGroupData
		Catch ex As Exception
			result = preserveUserData
		End Try

		Return result
	End Function

	''' <summary>
	''' Uses the market area of the country in the unsaved units settings. Returns Nothing when the
	''' call fails or the server returns no services, and an empty list when the server returns an
	''' empty array.
	''' </summary>
	Private Function GetELNOLORServicesForMarketArea(ByVal handleAuthFailure As Boolean) As List(Of ITNCService) Implements IPriceService.GetELNOLORServicesForMarketArea
		Dim servicesForMarketareaResult As List(Of ITNCService) = Nothing
		Dim elnolorServicesResult As CYSADEXService.ELNOLORServicesResult = PriceManager.GetELNOLORServicesForMarketArea(_SettingsService.GetUnsavedSettings(Of SettingsUnitsData).CountryObject.Marketarea4Country)
		If elnolorServicesResult IsNot Nothing AndAlso elnolorServicesResult.Services IsNot Nothing Then
			servicesForMarketareaResult = New List(Of ITNCService)
			For Each service As CYSADEXService.ELNOLORService In elnolorServicesResult.Services
				Dim elnolorService As New CYSADEX.Core.ProductData.ELNOLORService With {
					.AdditionalDescription = service.AdditionalDescription,
					.Description = service.Description,
					.Factor = service.Factor,
					.Name = service.Name,
					.Offset = service.Offset,
					.Price = service.Price,
					.Quantity = service.Quantity,
					.Signature = service.Signature,
					.Type = service.Type
					}
				servicesForMarketareaResult.Add(CType(elnolorService, ITNCService))
			Next
		End If
		Return servicesForMarketareaResult
	End Function

	''' <summary>
	''' Builds one request line per quote line, sends them in one call and writes each position's
	''' outcome back into quoteData.QuoteLines[].State. The return value is the overall server
	''' state, not the per-line results.
	''' </summary>
	Private Function TryGenerateQuote(ByRef quoteData As Quotation) As Boolean Implements IPriceService.TryGenerateQuote
		Dim requestList As New List(Of CYSADEXService.QuoteRequestLine)

		For Each qli As QuotationLine In quoteData.QuoteLines
			' A line whose request cannot be built, for example because its order code cannot be
			' mapped, is skipped silently. It is not sent and its State is not updated.
			Try
				Dim quoteRequestLine As New CYSADEXService.QuoteRequestLine
				quoteRequestLine.Id = qli.PositionId
				quoteRequestLine.IsAlternative = qli.IsAlternativ
				quoteRequestLine.Title = qli.PositionTitle
				quoteRequestLine.Quantity = qli.Quantity
				quoteRequestLine.Price = qli.UnitPrice
				quoteRequestLine.Item = PriceManager.CreatePriceRequest(qli.OrderCode, String.Empty)
				requestList.Add(quoteRequestLine)
			Catch ex As Exception
				' swallow
			End Try
		Next
		Dim result = PriceManager.GenerateQuote(quoteData.QuoteNumber, requestList, quoteData.QuoteFootText)
		' A Nothing result means the web call threw, because GenerateQuote returns Nothing on any
		' exception.
		If result Is Nothing Then
			Return False
		End If
		' True only for MessageStates.Success. A partial success with some failed positions still
		' has its positions marked below.
		Dim resultReturn = (result.State = MessageStates.Success)
		For Each resSucc As CYSADEXService.QuoteResultPositionSuccess In result.PositionsSucceeded
			' First throws InvalidOperationException when the server reports a PositionId that no
			' quote line has; that exception is not caught here.
			quoteData.QuoteLines.First(Function(ql) ql.PositionId = resSucc.Id).State = True
		Next
		For Each resFail As CYSADEXService.QuoteResultPositionFail In result.PositionsFailed
			quoteData.QuoteLines.First(Function(ql) ql.PositionId = resFail.Id).State = False
		Next
		Return resultReturn
	End Function

	''' <summary>
	''' Tries to retrieve the price for a code consisting of multiple codes out of a dictionary containing prices by orderc0des.
	''' </summary>
	''' <param name="code">The code to retrieve price for.</param>
	''' <param name="prices">The dictionary containing the prices</param>
	''' <param name="price">Contains the resulting price on method return, regardless of whether the method succeeded or not.</param>
	''' <returns>True if a price could be found for the specified ordercode / accessory, false if not</returns>
	Private Function ConnectOrdercodeWithPrices(code As IOrdercodeBase, ByVal prices As IDictionary(Of PriceKey, IPrice), ByRef price As IPrice) As Boolean Implements IPriceService.ConnectOrdercodeWithPrices
		Dim accessories As New Dictionary(Of IOrdercodeBase, Integer)
		Dim accessoriesOfAccessories As New Dictionary(Of String, Integer)
		Dim priceAccessories As Dictionary(Of IPrice, Integer) = New Dictionary(Of IPrice, Integer)
		' price is cleared before any check, so each False return leaves it Nothing.
		price = Nothing

		If code Is Nothing Then
			Return False
		End If

		If prices Is Nothing Then
			Return False
		End If

		Try
			' Composite codes fill accessories with parts and quantities, and
			' accessoriesOfAccessories with plain strings and quantities. A code that cannot be
			' split is priced as itself with quantity 1.
			If (Not code.TryGetSplitOrdercodes(accessories, accessoriesOfAccessories)) Then
				accessories.Add(code, 1)
			End If

			For Each item In accessories
				Dim pk As New PriceKey(item.Key)

				' Parts with no entry in prices are left out of the composite price.
				If prices.ContainsKey(pk) Then
					Dim pr As IPrice = prices(pk)

					' IsAccessory is set on the price object held in the caller's dictionary,
					' depending on whether its order code text starts with the fixed prefix, so
					' the flag persists on that shared entry.
					pr.IsAccessory = pr.OrdercodeText.StartsWith("DLQL-AB")
					' A price object already added from an earlier part throws ArgumentException.
					' The Catch then leaves price Nothing and the method returns False.
					priceAccessories.Add(pr, item.Value)
				End If
			Next

			If (priceAccessories IsNot Nothing) Then
				For Each acc As KeyValuePair(Of String, Integer) In accessoriesOfAccessories
					' Accessories of accessories are looked up with empty parent series and parent
					' order code, matching how CreatePriceRequest(accessory, …) builds their
					' requests and how results are keyed.
					Dim pk As New PriceKey(acc.Key, String.Empty, String.Empty)

					If prices.ContainsKey(pk) Then
						Dim pr As IPrice = prices(pk)

						pr.IsAccessory = True
						priceAccessories.Add(pr, acc.Value)
					End If
				Next
			End If

			If (priceAccessories IsNot Nothing) Then
				' For example, parts A×1 and B×2 that are both found give a price over {A:1, B:2},
				' tagged with the unmodified code text. If nothing matched, the dictionary is
				' empty and the method still returns True.
				price = New ProductData.Price(priceAccessories, code.ToStringUnmodified())
			Else
				price = New ProductData.Price()
			End If
		Catch ex As Exception
			' swallow
		End Try

		Return (price IsNot Nothing)
	End Function

	''' <summary>
	''' Looks up a standard variant for each split part. The key uses item.Key.ToString(), the same
	''' form that CreatePriceRequest sends when standardVariant is True. Accessories of accessories
	''' are ignored.
	''' </summary>
	Private Function ConnectOrdercodeWithStandardVariants(code As IOrdercodeBase, ByVal standardVariants As IDictionary(Of PriceKey, IStandardVariant), ByRef standardVariant As IStandardVariant) As Boolean Implements IPriceService.ConnectOrdercodeWithStandardVariants
		Dim accessories As New Dictionary(Of IOrdercodeBase, Integer)
		Dim accessoriesOfAccessories As New Dictionary(Of String, Integer)
		standardVariant = Nothing

		If code Is Nothing Then
			Return False
		End If

		If standardVariants Is Nothing Then
			Return False
		End If

		Try
			If (Not code.TryGetSplitOrdercodes(accessories, accessoriesOfAccessories)) Then
				accessories.Add(code, 1)
			End If

			' The last part wins. Parts A and B both found give B's variant. If any part is
			' missing, the loop stops with Nothing and the fallback below applies.
			For Each item In accessories
				Dim variantKey As New PriceKey(item.Key.ToString(), item.Key.ParentSeries, item.Key.ParentOrdercode)
				If standardVariants.ContainsKey(variantKey) Then
					standardVariant = standardVariants(variantKey)
				Else
					standardVariant = Nothing
					Exit For
				End If

			Next

			' A missing variant becomes an empty StandardVariant, so the method returns True
			' unless an exception occurred.
			If standardVariant Is Nothing Then
				standardVariant = New ProductData.StandardVariant()
			End If
		Catch ex As Exception
			' swallow
		End Try

		Return (standardVariant IsNot Nothing)
	End Function

	''' <summary>
	''' Stops a table filler started by GetPrices(table, …) and asks PriceManager to cancel a
	''' pending operation under the same id. CancelAsync does nothing when no operation with that id
	''' is pending.
	''' </summary>
	Private Sub CancelGetPrices(ByVal taskId As String) Implements IPriceService.CancelGetPrices
		If String.IsNullOrEmpty(taskId) Then
			Exit Sub
		End If

		Try
			SyncLock _PriceTableFillers
				If (_PriceTableFillers.ContainsKey(taskId)) Then
					Dim ptf As PriceTableFiller = _PriceTableFillers(taskId)
					' cancelPriceTask can block for up to 500 ms, and it does so while the filler
					' registry lock is held.
					ptf.cancelPriceTask()

					' Unhooking before removal means a late completion from this filler no longer
					' reaches OnPriceTableUpdated.
					RemoveHandler ptf.PriceTableUpdated, AddressOf OnPriceTableUpdated
					_PriceTableFillers.Remove(taskId)
				End If
			End SyncLock

			_PriceManager.CancelAsync(taskId)
		Catch ex As Exception
			' swallow
		End Try
	End Sub

	''' <summary>
	''' Get prices for a given datatable
	''' </summary>
	''' <param name="table">Datatable to fill in update information.</param>
	''' <param name="adapter">The price table adapter which handles the opaque mapping between generic table and concrete data table.</param>
	''' <param name="taskId">Will receive the taskId for this task after call returned true, otherwise it will be undefined.</param>
	''' <returns>True, if prices were written asynchronously to datatable</returns>
	''' <remarks>Since the datatable will be returned immediately but has to be filled asynchronously later (after web service 
	''' communication), a background task gets started to retrieve prices. After price retrieval has finished it updates
	''' the datatable via event.
	''' If true is returned, you have to connect to the <see cref="PriceTableUpdated"></see>-Event to get notified upon
	''' completion of price retrieval. If you want to abort the pricefilling before it has completed, use 
	''' (<see cref="CancelGetPrices"></see>.</remarks>
	Private Function GetPrices(table As DataTable, adapter As IPriceTableAdapter, ByRef taskId As String) As Boolean Implements IPriceService.GetPrices
		' Starts a PriceTableFiller for the table and returns at once. The table is filled later
		' on a background task, and PriceTableUpdated is raised when that finishes. Exceptions are
		' logged and give False.
		Dim result As Boolean = False

		Try
			' Cleared first, so taskId is empty whenever the method returns False.
			taskId = String.Empty

			If (DoGetPrices(True)) Then
				Dim ptf As New PriceTableFiller(table, adapter)
				SyncLock _PriceTableFillers
					' Registered before the handler is attached and before the task starts, so
					' OnPriceTableUpdated can always find and remove the entry, even if the filler
					' finishes at once.
					_PriceTableFillers.Add(ptf.TaskId, ptf)
				End SyncLock
				AddHandler ptf.PriceTableUpdated, AddressOf OnPriceTableUpdated
				' Returns immediately; the filler reads the rows and requests prices on a
				' thread-pool task.
				ptf.GetPrices()
				' This is the filler's own id, not the PriceManager task id that the filler later
				' receives from GetPrices(ordercodes, …).
				taskId = ptf.TaskId
				result = True
			End If
		Catch ex As Exception
			Log.Error(ex)
		End Try

		Return result
	End Function

	Private Function GetPrices(ordercodes As List(Of IOrdercodeBase), ByRef taskId As String) As Boolean _
		Implements IPriceService.GetPrices
		' Collects unique parts and accessories from all codes, sends them as one asynchronous
		' batch and returns at once. The results arrive later through PricesChanged and
		' StateChanged with the returned taskId. Returns False when prices are off or on any
		' exception.
		Dim result As Boolean = False

		Try
			If (Not DoGetPrices(True)) Then
				Return result
			End If

			Dim orderCodesData As New List(Of IOrdercodeBase)
			Dim accessoriesData As New List(Of String)
			Dim accessories As New Dictionary(Of IOrdercodeBase, Integer)
			Dim accessoriesOfAccessories As New Dictionary(Of String, Integer)

			For Each ordercodesItem As IOrdercodeBase In ordercodes
				' The two scratch dictionaries are reused per code, so they are cleared before
				' each split.
				accessories.Clear()
				accessoriesOfAccessories.Clear()
				If (Not ordercodesItem.TryGetSplitOrdercodes(accessories, accessoriesOfAccessories)) Then
					accessories.Add(ordercodesItem, 1)
				End If

				For Each item In accessories
					' Attention: Mustn´t be done by equality since it checks ordercode AND key, but key ist the only value here that needs to be checked.
					If Not orderCodesData.Any(Function(c) c.ToStringUnmodified() = item.Key.ToStringUnmodified() AndAlso c.ParentSeries = item.Key.ParentSeries AndAlso c.ParentOrdercode = item.Key.ParentOrdercode) Then
						' For example, two codes that share a part with the same parent series and
						' parent order code produce only one request for that part.
						orderCodesData.Add(item.Key)
					End If
				Next

				For Each a As KeyValuePair(Of String, Integer) In accessoriesOfAccessories
					' Accessories are de-duplicated by exact, case-sensitive string, using the
					' default comparer of List.Contains.
					If Not accessoriesData.Contains(a.Key) Then
						accessoriesData.Add(a.Key)
					End If
				Next

			Next

			' Part requests come first and accessory requests after them; the cache path in
			' GetPriceFromCache relies on this order.
			Dim requests As List(Of CYSADEXService.PriceRequest) = CreateRequests(orderCodesData, accessoriesData)

			Threading.Interlocked.Add(_Count, requests.Count)

			' A fresh GUID per batch becomes the AsyncOperation's user state, and it comes back as
			' e.UserState in the completion handler and as the taskId of PricesChanged and
			' StateChanged.
			taskId = Guid.NewGuid().ToString()
			' CurrentPriceList returns a clone taken now, so later changes to the active list do
			' not affect this batch.
			Dim success = _PriceManager.GetPricesAsync(requests, CurrentPriceList, taskId)

			If success Then
				result = True
				' Working is announced here; the completion handler later raises Finished, Failed
				' or Canceled for the same taskId.
				RaiseEvent StateChanged(_TranslationService.Translate("Retrieving prices."), IPriceService.PriceState.Working, taskId)
			End If
		Catch ex As Exception
			Log.Error(ex)
		End Try

		Return result
	End Function

	''' <summary>
	''' True when some Variant or ReadWrite part has an option with a Range, exactly one signature
	''' and "min" or "max" anywhere in its title. A Nothing code returns False, so such codes are
	''' still requested.
	''' </summary>
	Private Function NoStandardVariantNeeded(ByRef orderCode As IOrderCode) As Boolean

		If orderCode Is Nothing Then
			Return False
		End If

		' A Static local in an instance method exists once per PriceService instance and is built
		' on its first call. The pattern is unanchored and case-insensitive, so a title such as
		' "Maximum width" also matches.
		Static regexMinMax As New Regex("(min|max)", RegexOptions.IgnoreCase Or RegexOptions.Compiled)

		Return orderCode.
			GetParts().
			Where(Function(p)
					  Return ((p.AccessState = Model.Enumeration.AccessState.Variant) OrElse (p.AccessState = Model.Enumeration.AccessState.ReadWrite)
					  ) AndAlso (p.GetOptions.Any(Function(o)
													  Return (o.Range IsNot Nothing) AndAlso
															 o.GetSignatures.Count = 1 AndAlso
															 regexMinMax.IsMatch(o.Title)
												  End Function)
					  )
				  End Function).OfType(Of IOrderCodePart).Any()
	End Function


	''' <summary>
	''' Get standard variants for a given ordercode set
	''' </summary>
	''' <param name="ordercodes">ordercode set to get standard variants for.</param>
	''' <param name="taskId">Will receive the taskId for this task after call returned true, otherwise it will be undefined.</param>
	''' <returns>True, if variants were requested</returns>
	Private Function GetStandardVariants(ordercodes As List(Of IOrdercodeBase), ByRef taskId As String) As Boolean _
		Implements IPriceService.GetStandardVariants
		' Works like GetPrices(ordercodes, …), but skips codes that need no standard variant and
		' builds the requests in standard-variant form. Results arrive through
		' StandardVariantsChanged and StateChanged.
		Dim result As Boolean = False

		Try
			If (Not DoGetPrices(True)) Then
				Return result
			End If

			Dim orderCodesData As New List(Of IOrdercodeBase)
			Dim accessoriesData As New List(Of String)
			Dim accessories As New Dictionary(Of IOrdercodeBase, Integer)
			Dim accessoriesOfAccessories As New Dictionary(Of String, Integer)

			For Each ordercodesItem As IOrdercodeBase In ordercodes
				' Only OrdercodeAdapter instances can be examined. Other types yield Nothing,
				' NoStandardVariantNeeded returns False for them, and they are always requested.
				Dim orderCode As IOrderCode = TryCast(ordercodesItem, OrdercodeAdapter)?.GetOrdercode()
				If NoStandardVariantNeeded(orderCode) Then
					Continue For
				End If

				accessories.Clear()
				accessoriesOfAccessories.Clear()

				If (Not ordercodesItem.TryGetSplitOrdercodes(accessories, accessoriesOfAccessories)) Then
					accessories.Add(ordercodesItem, 1)
				End If

				For Each item In accessories
					' Attention: Mustn´t be done by equality since it checks ordercode AND key, but key ist the only value here that needs to be checked.
					If Not orderCodesData.Any(Function(c) c.ToStringUnmodified() = item.Key.ToStringUnmodified() AndAlso c.ParentSeries = item.Key.ParentSeries AndAlso c.ParentOrdercode = item.Key.ParentOrdercode) Then
						orderCodesData.Add(item.Key)
					End If
				Next

				For Each a As KeyValuePair(Of String, Integer) In accessoriesOfAccessories
					If Not accessoriesData.Contains(a.Key) Then
						accessoriesData.Add(a.Key)
					End If
				Next
			Next

			' True makes each request carry code.ToString() instead of the unmodified text;
			' ConnectOrdercodeWithStandardVariants looks variants up by that form.
			Dim requests As List(Of CYSADEXService.PriceRequest) = CreateRequests(orderCodesData, accessoriesData, True)
			Threading.Interlocked.Add(_Count, requests.Count)

			taskId = Guid.NewGuid().ToString()
			Dim success = _PriceManager.GetStandardVariantsAsync(requests, CurrentPriceList, taskId)

			If success Then
				result = True
				RaiseEvent StateChanged(_TranslationService.Translate("Retrieving standard variants."), IPriceService.PriceState.Working, taskId)
			End If
		Catch ex As Exception
			Log.Error(ex)
		End Try

		Return result
	End Function

	''' <summary>
	''' Reads only the shared result cache, with no web call, and returns the first cached hit for
	''' the code's parts and accessories. Returns Nothing when prices are off, nothing is cached, or
	''' anything throws.
	''' </summary>
	Public Function GetPriceFromCache(ordercode As IOrdercodeBase) As IPrice Implements IPriceService.GetPriceFromCache
		Dim priceResult As New List(Of CYSADEXService.PriceResult)()

		Try
			If (Not DoGetPrices(True)) Then
				Return Nothing
			End If

			Dim orderCodes As New List(Of IOrdercodeBase)()
			Dim accessories As New List(Of String)()
			Dim accessoriesOfAccessories As New Dictionary(Of String, Integer)()
			Dim devices As New Dictionary(Of IOrdercodeBase, Integer)()
			accessoriesOfAccessories.Clear()
			devices.Clear()

			If (Not ordercode.TryGetSplitOrdercodes(devices, accessoriesOfAccessories)) Then
				devices.Add(ordercode, 1)
			End If

			For Each item In devices
				' Attention: Mustn´t be done by equality since it checks ordercode AND key, but key ist the only value here that needs to be checked.
				If Not orderCodes.Any(Function(c) c.ToStringUnmodified() = item.Key.ToStringUnmodified() AndAlso c.ParentSeries = item.Key.ParentSeries AndAlso c.ParentOrdercode = item.Key.ParentOrdercode) Then

					orderCodes.Add(item.Key)
				End If
			Next

			For Each item In accessoriesOfAccessories
				If Not accessories.Contains(item.Key) Then accessories.Add(item.Key)
			Next

			' Hits come back in request order, with misses skipped: parts first, then accessories.
			priceResult = _PriceManager.GetPricesFromCache(CreateRequests(orderCodes, accessories), CurrentPriceList)

			If priceResult.Any() Then
				' For example, a code split into part D and accessory X, where only X is cached,
				' returns X's price here.
				Dim result As CYSADEXService.PriceResult = priceResult(0)

				Return New ProductData.Price(result.State, result.StateMessage, result.Country, result.MarketArea, result.Currency, result.Date, result.Ordercode, result.PriceBaseProduct, result.PriceAccessoriesOnly, result.PriceAttachmentsOnly, result.PriceAttachments1Only, result.PriceAttachments2Only, result.PriceComplete, result.HasDoubleAttachments, result.Version, result.VersionYear, result.DisplayPriceGroup, result.ParentSeries, result.ParentOrdercode)
			End If

		Catch ex As Exception
			' swallow
		End Try

		Return Nothing
	End Function

	''' <summary>
	''' Converts every cached hit for all given codes into a price. An empty list means prices are
	''' off, nothing is cached, or an exception occurred.
	''' </summary>
	Private Function GetPricesFromCache(ordercodes As List(Of IOrdercodeBase)) As List(Of IPrice) Implements IPriceService.GetPricesFromCache
		Dim result As New List(Of IPrice)
		Dim priceResult As New List(Of CYSADEXService.PriceResult)()

		Try
			If (Not DoGetPrices(True)) Then
				Return result
			End If

			Dim orderCodesData As New List(Of IOrdercodeBase)()
			Dim accessories As New List(Of String)()
			Dim accessoriesOfAccessories As New Dictionary(Of String, Integer)()
			Dim devices As New Dictionary(Of IOrdercodeBase, Integer)()
			For Each ordercodesItem As IOrdercodeBase In ordercodes
				accessoriesOfAccessories.Clear()
				devices.Clear()
				If (Not ordercodesItem.TryGetSplitOrdercodes(devices, accessoriesOfAccessories)) Then
					devices.Add(ordercodesItem, 1)
				End If
				For Each item In devices
					' Attention: Mustn´t be done by equality since it checks ordercode AND key, but key ist the only value here that needs to be checked.
					If Not orderCodesData.Any(Function(c) c.ToStringUnmodified() = item.Key.ToStringUnmodified() AndAlso c.ParentSeries = item.Key.ParentSeries AndAlso c.ParentOrdercode = item.Key.ParentOrdercode) Then orderCodesData.Add(item.Key)
				Next
				For Each item In accessoriesOfAccessories
					If Not accessories.Contains(item.Key) Then accessories.Add(item.Key)
				Next
			Next

			priceResult = _PriceManager.GetPricesFromCache(CreateRequests(orderCodesData, accessories), CurrentPriceList)

			' convert from server result to interchange result
			For Each res As CYSADEXService.PriceResult In priceResult
				' Server results are copied field by field into ProductData.Price, the same
				' mapping the completion handler uses.
				result.Add(New ProductData.Price(res.State, res.StateMessage, res.Country, res.MarketArea, res.Currency, res.Date, res.Ordercode, res.PriceBaseProduct, res.PriceAccessoriesOnly, res.PriceAttachmentsOnly, res.PriceAttachments1Only, res.PriceAttachments2Only, res.PriceComplete, res.HasDoubleAttachments, res.Version, res.VersionYear, res.DisplayPriceGroup, res.ParentSeries, res.ParentOrdercode))
			Next
		Catch ex As Exception
			' swallow
		End Try

		Return result
	End Function

	''' <summary>
	''' Fired by a filler when it has written its rows. It detaches and unregisters the filler
	''' first, so each filler reports at most once here. The event is forwarded only while the
	''' adapter is still alive; otherwise the update is dropped silently.
	''' </summary>
	Private Sub OnPriceTableUpdated(sender As PriceTableFiller, table As DataTable, taskId As String)
		RemoveHandler sender.PriceTableUpdated, AddressOf OnPriceTableUpdated
		SyncLock _PriceTableFillers
			_PriceTableFillers.Remove(sender.TaskId)
		End SyncLock

		If (sender.Adapter IsNot Nothing) Then
			RaiseEvent PriceTableUpdated(table, sender.TaskId, sender.Adapter)
		End If
	End Sub


	''' <summary>
	''' Creates a <see cref="CYSADEXService.PriceRequest"></see> for each ordercode and for each accessory
	''' </summary>
	''' <returns>A list of new price requests</returns>
	Public Function CreateRequests(ByVal orderCodes As List(Of IOrdercodeBase),
								   ByVal accessories As List(Of String),
								   Optional ByVal standardVariant As Boolean = False) _
		As List(Of CYSADEXService.PriceRequest)

		' Part requests come first, then accessory requests, each in input order. A Nothing
		' argument simply adds no requests.
		Dim result As New List(Of CYSADEXService.PriceRequest)

		If orderCodes IsNot Nothing Then
			For Each ordercode As IOrdercodeBase In orderCodes
				result.Add(PriceManager.CreatePriceRequest(ordercode, CurrentPriceListString, standardVariant))
			Next
		End If

		If accessories IsNot Nothing Then
			For Each accessory As String In accessories
				result.Add(PriceManager.CreatePriceRequest(accessory, CurrentPriceListString))
			Next
		End If

		Return result
	End Function

	''' <summary>
	''' Runs when the server rejects the credentials. If prices are on, it asks the user whether to
	''' turn them off and saves the answer into the price settings.
	''' </summary>
	Private Shared Sub HandleAuthenticationFailure()
		' A Static local in a Shared method gives one lock for all instances, so concurrent
		' failures show their dialogs one after another rather than at the same time.
		Static sync_lock As New Object
		Dim capShort As String = String.Empty, message As String = String.Empty

		SyncLock sync_lock
			Try
				Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
				Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
				Dim pricesSettings As SettingsPricesData = settings.GetUnsavedSettings(Of SettingsPricesData)()

				' Prices that are already off mean no dialog. After a Yes, later failures
				' therefore pass silently.
				If pricesSettings.ShowPrices Then
					pricesSettings.ShowPrices = False

					capShort = translationService.Translate("Authenticate to myFENTARIO")
					message = String.Format(
						"{0} {1}{2}{3}",
						translationService.Translate("The authentication to myFENTARIO failed."),
						translationService.Translate("Please check user name and password in the settings for prices."),
						Environment.NewLine,
						translationService.Translate("Do you want to deactivate prices until the correct credentials are set?"))

					' Yes switches prices off and No turns them back on. Save is then called in
					' both cases, so the unsaved price settings are persisted either way.
					pricesSettings.ShowPrices = Not (XtraMessageBox.Show(
						message,
						capShort,
						MessageBoxButtons.YesNo,
						MessageBoxIcon.Exclamation,
						MessageBoxDefaultButton.Button1) =
						Windows.Forms.DialogResult.Yes)
					settings.Save(Of SettingsPricesData)()
				End If

			Catch ex As Exception
				Log.Error(ex)
			End Try
		End SyncLock
	End Sub

	''' <summary>
	''' Runs on the context captured when GetPricesAsync created the AsyncOperation. It turns the
	''' server outcome into a status text and state, raises PricesChanged on success, and always
	''' ends with StateChanged for the task id.
	''' </summary>
	Private Sub PriceManager_GetPricesCompleted(sender As Object, e As GetPricesCompletedEventArgs)
		Dim taskId As String
		Dim pricesCount As Integer
		Dim statusMessage As String = String.Empty
		Dim state As IPriceService.PriceState = IPriceService.PriceState.Ready

		If e IsNot Nothing Then
			' This thread may have a different UI culture, so it is reset from the unsaved
			' language before any status text is translated.
			Dim unsavedUnitsData As SettingsUnitsData = _SettingsService.GetUnsavedSettings(Of SettingsUnitsData)()
			Dim uiLanguage As Language = SettingsUnitsValues.Languages.
				SingleOrDefault(Function(l) l.Presentation = unsavedUnitsData.Language)
			ChangeUiCulture(uiLanguage)

			' Cancelled is checked before anything else: for cancelled args every custom getter
			' calls RaiseExceptionIfNecessary, which throws InvalidOperationException.
			If e.Cancelled Then
				statusMessage = _TranslationService.Translate("Retrieving prices cancelled.")
				state = IPriceService.PriceState.Canceled
			Else ' Process results
				' e.Error is tested first because reading Results with Error set throws
				' TargetInvocationException. For example, three results with no "SUCCESS" state
				' take the failure branch.
				If e.Error IsNot Nothing OrElse
				   e.Results Is Nothing OrElse
				   e.Results.Count = 0 OrElse
				   e.Results.TrueForAll(Function(result) (String.Compare(result.State, "SUCCESS", True) <> 0)) Then

					' GetPricesState stores the enum name, so AuthenticationFailed becomes
					' "AuthenticationFailed" and matches here ignoring case. The Error check keeps
					' e.State from throwing.
					If e.Error Is Nothing AndAlso (String.Compare(e.State, "AUTHENTICATIONFAILED", True) = 0) Then
						HandleAuthenticationFailure()
					End If

					statusMessage = _TranslationService.Translate(ProductData.Price.DisplayInvalid)

					' Use DEB message on mousverhalten
					Try
						' Wrapped in Try because this path is also reached with e.Error set, where
						' reading e.Results throws.
						If (e.Results IsNot Nothing AndAlso e.Results.Count > 0) Then
							' Only when every result's message starts with the fixed prefix is the
							' extra hint appended to the invalid-price text.
							If e.Results.All(Function(p) p IsNot Nothing AndAlso
												 Not String.IsNullOrEmpty(p.StateMessage) AndAlso
												 p.StateMessage.StartsWith("DEB.11 () = XX", StringComparison.InvariantCultureIgnoreCase)) Then
								statusMessage = _TranslationService.TranslateFormat("{0} {1}",
																					True,
																					ProductData.Price.DisplayInvalid,
																					"Try a standard color.")
							End If
						End If
					Catch ex As Exception
						' swallow
					End Try

					state = IPriceService.PriceState.Failed
				Else
					' Keyed by order code, parent series and parent order code. The first result
					' for a key wins, and failed results are included alongside successful ones.
					Dim transformedPrices As IDictionary(Of PriceKey, IPrice) = New Dictionary(Of PriceKey, IPrice)
					For Each result As CYSADEXService.PriceResult In e.Results
						Dim pk As New PriceKey(result.Ordercode, result.ParentSeries, result.ParentOrdercode)

						If Not transformedPrices.ContainsKey(pk) Then
							Dim myResult As CYSADEXService.PriceResult = result
							transformedPrices.Add(pk, New ProductData.Price(myResult.State, myResult.StateMessage, myResult.Country, myResult.MarketArea, myResult.Currency, myResult.Date, myResult.Ordercode, myResult.PriceBaseProduct, myResult.PriceAccessoriesOnly, myResult.PriceAttachmentsOnly, myResult.PriceAttachments1Only, myResult.PriceAttachments2Only, myResult.PriceComplete, myResult.HasDoubleAttachments, myResult.Version, myResult.VersionYear, myResult.DisplayPriceGroup, myResult.ParentSeries, myResult.ParentOrdercode))
						End If
					Next
					' Includes cached results. For example, 5 requests with 3 "SUCCESS" results
					' gives "Retrieved 3 of 5 prices.", with state Finished.
					pricesCount = e.Results.FindAll(Function(priceResult) (String.Compare(priceResult.State, "SUCCESS", True) = 0)).Count

					state = IPriceService.PriceState.Finished

					If (e.Requests.Count = pricesCount) Then
						statusMessage = _TranslationService.Translate("Retrieved all prices.")

						If e.Requests.Count = 1 AndAlso pricesCount = 1 Then
						End If
					Else
						statusMessage = _TranslationService.TranslateFormat("Retrieved {0} of {1} prices.", False, pricesCount, e.Requests.Count)
					End If

					' PricesChanged is raised before StateChanged. A PriceTableFiller that handles
					' PricesChanged has already unhooked itself by the time StateChanged follows.
					RaiseEvent PricesChanged(transformedPrices, TryCast(e.UserState, String))
				End If
			End If
			' e is known to be non-Nothing here; the task id is the GUID string passed to
			' GetPricesAsync.
			taskId = If(e Is Nothing, Nothing, TryCast(e.UserState, String))
			RaiseEvent StateChanged(statusMessage, state, taskId)
		End If
	End Sub

	''' <summary>
	''' Mirrors PriceManager_GetPricesCompleted for standard variants, with the same check order and
	''' the same reasons, and raises StandardVariantsChanged instead of PricesChanged.
	''' </summary>
	Private Sub PriceManagerGetStandardVariantsCompleted(sender As Object, e As GetStandardVariantCompletedEventArgs)
		Dim taskId As String
		Dim pricesCount As Integer
		Dim statusMessage As String = String.Empty
		Dim state As IPriceService.PriceState = IPriceService.PriceState.Ready

		If e IsNot Nothing Then
			Dim unsavedUnitsData As SettingsUnitsData = _SettingsService.GetUnsavedSettings(Of SettingsUnitsData)()
			Dim uiLanguage As Language = SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = unsavedUnitsData.Language)
			ChangeUiCulture(uiLanguage)

			If e.Cancelled Then
				statusMessage = _TranslationService.Translate("Retrieving prices cancelled.")
				state = IPriceService.PriceState.Canceled
			Else ' Process results
				If e.Error IsNot Nothing OrElse
				   e.Results Is Nothing OrElse
				   e.Results.Count = 0 OrElse
				   e.Results.TrueForAll(Function(result) (String.Compare(result.State, "SUCCESS", True) <> 0)) Then

					If e.Error Is Nothing AndAlso (String.Compare(e.State, "AUTHENTICATIONFAILED", True) = 0) Then
						HandleAuthenticationFailure()
					End If

					statusMessage = _TranslationService.Translate(ProductData.Price.DisplayInvalid)

					' Use DEB message on mousverhalten
					Try
						If (e.Results IsNot Nothing AndAlso e.Results.Count > 0) Then
							If e.Results.All(Function(p) p IsNot Nothing AndAlso
												 Not String.IsNullOrEmpty(p.StateMessage) AndAlso
												 p.StateMessage.StartsWith("DEB.11 () = XX", StringComparison.InvariantCultureIgnoreCase)) Then

								statusMessage = _TranslationService.TranslateFormat("{0} {1}",
																					True,
																					ProductData.Price.DisplayInvalid,
																					"Try a standard color.")
							End If
						End If
					Catch ex As Exception
						' swallow
					End Try

					state = IPriceService.PriceState.Failed
				Else
					' Results are de-duplicated by the same three-part key as prices; the first
					' result per key wins.
					Dim transformedPrices As IDictionary(Of PriceKey, IStandardVariant) = New Dictionary(Of PriceKey, IStandardVariant)
					For Each result As CYSADEXService.StandardVariantResult In e.Results
						Dim pk As New PriceKey(result.Ordercode, result.ParentSeries, result.ParentOrdercode)

						If Not transformedPrices.ContainsKey(pk) Then
							Dim myResult As CYSADEXService.StandardVariantResult = result
							transformedPrices.Add(pk, New ProductData.StandardVariant(myResult.State, myResult.StateMessage, myResult.StandardVariant, myResult.Ordercode, myResult.ParentSeries, myResult.ParentOrdercode))
						End If
					Next
					' As with prices, the count covers cached and fresh "SUCCESS" results against
					' the total number of requests.
					pricesCount = e.Results.FindAll(Function(standardVariantResult) (String.Compare(standardVariantResult.State, "SUCCESS", True) = 0)).Count

					state = IPriceService.PriceState.Finished

					If (e.Requests.Count = pricesCount) Then
						statusMessage = _TranslationService.Translate("Retrieved all standard variants.")

						If e.Requests.Count = 1 AndAlso pricesCount = 1 Then
						End If
					Else
						statusMessage = _TranslationService.TranslateFormat("Retrieved {0} of {1} standard variants.", False, pricesCount, e.Requests.Count)
					End If

					RaiseEvent StandardVariantsChanged(transformedPrices, TryCast(e.UserState, String))
				End If
			End If
			taskId = If(e Is Nothing, Nothing, TryCast(e.UserState, String))
			RaiseEvent StateChanged(statusMessage, state, taskId)
		End If
	End Sub

#Region "Event Handlers"
	''' <summary>
	''' Applies the new language to the thread that delivers the notification.
	''' </summary>
	Private Sub OnLanguageChanged(message As LanguageChangedMessage)
		ChangeUiCulture(message.Language)
	End Sub

	Private Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)
	End Sub

#End Region 'Event Handlers

#Region "IDisposable Support"
	''' <summary>
	''' Detaches from the PriceManager events and from notifications, then drops the service
	''' references. Only the disposing path does this work, because everything released here is
	''' managed.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me._DisposedValue Then
			If disposing Then
				If _PriceManager IsNot Nothing Then
					RemoveHandler _PriceManager.GetPricesCompleted, AddressOf PriceManager_GetPricesCompleted
					RemoveHandler _PriceManager.GetStandardVariantsCompleted, AddressOf PriceManagerGetStandardVariantsCompleted
				End If

				' The notification service is resolved again rather than read from the field.
				' RemoveSubscriber(Me) covers both subscriptions made in the constructor.
				Dim notification As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
				If notification IsNot Nothing Then
					notification.RemoveSubscriber(Me)
				End If

				Me._NotificationService = Nothing
				Me._SettingsService = Nothing
				Me._TranslationService = Nothing
				Me._WebCommService = Nothing
			End If
		End If
		' Set on every call, so a later Dispose(True) after a Dispose(False) does no cleanup.
		Me._DisposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		' Called after cleanup because this class declares no finalizer of its own to run later.
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' To detect redundant calls
	''' </summary>
	Private _DisposedValue As Boolean

#End Region

#Region "Internals and Privates"

#Region "GetPricesCompletedEventHandler"
	''' <summary>
	''' Signature of PriceManager.GetPricesCompleted; its args carry requests, results, server state
	''' and timing.
	''' </summary>
	Friend Delegate Sub GetPricesCompletedEventHandler(ByVal sender As Object, ByVal e As GetPricesCompletedEventArgs)

	Friend Delegate Sub GetStandardVariantsCompletedEventHandler(ByVal sender As Object, ByVal e As GetStandardVariantCompletedEventArgs)
#End Region


#Region "Price Manager Class"

	''' <summary>
	''' Runs price and standard-variant requests asynchronously. A map of pending task ids decides
	''' whether a completion is still delivered, and two process-wide caches keep every successful
	''' result per price list.
	''' </summary>
	Private Class PriceManager
		Inherits Component

		''' <summary>
		''' The container is optional. InitializeDelegates must run before any GetXXXXAsync call,
		''' because workers and completions call through those delegates.
		''' </summary>
		Friend Sub New(ByVal container As IContainer)
			If (container IsNot Nothing) Then
				container.Add(Me)
			End If

			InitializeComponent()
			Me.InitializeDelegates()
		End Sub

		Friend Sub New()
			Me.New(Nothing)
		End Sub


#Region "Events and Delegates"

		''' <summary>
		''' Called directly on the worker thread at the end of a price or variant retrieval; these
		''' point to CompletionMethod and StandardVariantCompletionMethod.
		''' </summary>
		Private _CompletionMethodDelegate As SendOrPostCallback
		Private _StandardVariantCompletionMethodDelegate As SendOrPostCallback

		Friend Event GetPricesCompleted As GetPricesCompletedEventHandler
		Friend Event GetStandardVariantsCompleted As GetStandardVariantsCompletedEventHandler
#End Region 'Events and Delegates

#Region "Internals and Privates"

#Region "Members"

		Private _Components As Container = Nothing
		''' <summary>
		''' Posted through the AsyncOperation to the caller's context; these point to GetCompleted
		''' and StandardVariantGetCompleted, which raise the public events.
		''' </summary>
		Private _OnCompletedDelegate As SendOrPostCallback
		Private _OnStandardVariantCompletedDelegate As SendOrPostCallback

#Region "_ResultCache"
		''' <summary>
		''' Keyed by CreateKey and shared by every PriceManager. Only "SUCCESS" results are added,
		''' and they are never replaced or removed, so the first successful result per key is served
		''' until the process ends.
		''' </summary>
		Private Shared _ResultCache As New SortedDictionary(Of String, CYSADEXService.PriceResult)
		Private Shared _variantsResultCache As New SortedDictionary(Of String, CYSADEXService.StandardVariantResult)
		''' <summary>
		''' On by default. When off, workers neither read nor fill the caches, but
		''' GetPricesFromCache still reads _ResultCache.
		''' </summary>
		Private Shared _UseCache As Boolean = True

		Friend Shared Property UseCache As Boolean
			Get
				Return _UseCache
			End Get
			Set(value As Boolean)
				_UseCache = value
			End Set
		End Property
#End Region

		''' <summary>
		''' Maps each pending task id to its AsyncOperation. Presence means pending; CancelAsync and
		''' the completion methods remove the entry, and TaskCanceled treats absence as cancelled.
		''' Every access locks SyncRoot.
		''' </summary>
		Private _UserStateToLifetime As New Specialized.HybridDictionary

		''' <summary>
		''' A delegate on which the asynchronous operations run
		''' </summary>
		Private _WorkerDelegate As WorkerEventHandler

		''' <summary>
		''' Shared signature of RetrievalWorker and VariantsRetrievalWorker, so both can be started
		''' through BeginInvoke with the same completion plumbing.
		''' </summary>
		Private Delegate Sub WorkerEventHandler(
			ByVal requests As List(Of CYSADEXService.PriceRequest),
			ByVal priceList As IPriceList,
			ByVal asyncOp As AsyncOperation,
			ByVal completionMethodDelegate As SendOrPostCallback)
#End Region 'Members

#Region "Methods"

		''' <summary>
		''' Create price request object for an accessory component
		''' </summary>
		Friend Shared Function CreatePriceRequest(ByVal accessory As String, ByVal priceList As String) As CYSADEXService.PriceRequest
			' The product type depends only on the prefix. For example, "TX12" gives
			' "FlexibleDuctConnection" and "AB12" gives "Accessory", and the series is the whole
			' accessory string. The priceList argument is not written into the request.
			Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
			Dim data As New CYSADEXService.PriceRequest() With {.Ordercode = accessory}
			With data
				.ProductType = If(accessory.StartsWith("TS") OrElse accessory.StartsWith("TX"),
								  "FlexibleDuctConnection",
								  "Accessory")
				.Serie = accessory
				.ParentSeries = String.Empty
				.ParentOrdercode = String.Empty
			End With
			Return data
		End Function

		''' <summary>
		''' Formats "version (timestamp)" from the application's product version and the last write
		''' time of the executing assembly's file.
		''' </summary>
		Private Shared Function GetVersionString() As String
			Return String.Format("{0} ({1})",
								 Application.ProductVersion,
								 CStr(File.GetLastWriteTime(Assembly.GetExecutingAssembly().Location)))
		End Function

#Region "Overloads for CreatePriceRequest(ordercode, priceList, standardVariant)"
		''' <summary>
		''' Maps an order code to a request. The order code text, part values, part names and any
		''' extended infos are flattened into parallel arrays.
		''' </summary>
		Friend Shared Function CreatePriceRequest(ByVal code As IOrdercodeBase,
												  ByVal priceList As String,
												  Optional standardVariant As Boolean = False) As CYSADEXService.PriceRequest
			' Static locals in a Shared method are set once per type and act as fixed markers.
			Static attachmentsString As String = "ATTACHMENT"
			Static connectionString As String = "%Connection%"

			Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)

			Dim mapped = code.GetPriceMappingData()

			' IIf evaluates both arguments, so ToString and ToStringUnmodified both run whatever
			' standardVariant is.
			Dim ordercodeString As String = CStr(IIf(standardVariant, code.ToString(), code.ToStringUnmodified()))

			Dim data As New CYSADEXService.PriceRequest()
			With data
				' For example, "ABC/%Connection%" is sent as "ABC". Mapped values equal to the
				' marker, and part names equal to "ATTACHMENT" (ignoring case), are left out.
				If ordercodeString.EndsWith("/" & connectionString) Then
					' Replace removes every occurrence of "/%Connection%", not only the trailing
					' one.
					.Ordercode = ordercodeString.Replace("/" & connectionString, "")
					.OrdercodeParts = mapped.Values.Where(Function(s) s <> connectionString).ToArray
					.OrdercodePartNames = mapped.Keys.Where(Function(s) String.Compare(s, attachmentsString, StringComparison.InvariantCultureIgnoreCase) <> 0).ToArray
				Else
					.Ordercode = ordercodeString
					.OrdercodeParts = mapped.Values.ToArray
					.OrdercodePartNames = mapped.Keys.ToArray
				End If

				If code.ExtendedInfos IsNot Nothing AndAlso code.ExtendedInfos.Count > 0 Then
					' Extended infos are appended after the mapped parts, values to OrdercodeParts
					' and keys to OrdercodePartNames.
					.OrdercodeParts = .OrdercodeParts.Concat(code.ExtendedInfos.Values).ToArray()
					.OrdercodePartNames = .OrdercodePartNames.Concat(code.ExtendedInfos.Keys).ToArray()
				End If

				.ProductGroup = code.ProductGroupName
				.ProductType = code.ProductType.ToString()
				.Serie = code.Serie
				.ParentSeries = code.ParentSeries
				.ParentOrdercode = code.ParentOrdercode
			End With

			Return data
		End Function
#End Region

#Region "Overloads for CancelAsync()"
		''' <summary>
		''' Cancels a pending operation by removing it and posting a Cancelled completion right
		''' away. The worker may still be running, but its completion method later finds the id gone
		''' and posts nothing.
		''' </summary>
		Friend Sub CancelAsync(ByVal taskId As Object)
			SyncLock (_UserStateToLifetime.SyncRoot)
				If TaskCanceled(taskId) = False Then
					Dim asyncOp As AsyncOperation = CType(_UserStateToLifetime.Item(taskId), AsyncOperation)
					' Requests and results are Nothing and Cancelled is True, so consumers must
					' check Cancelled before using any other property, because those getters
					' throw.
					Dim e As New GetPricesCompletedEventArgs(Nothing, Nothing, Nothing, True, asyncOp.UserSuppliedState, "Canceled", "Canceled", New TimeSpan)

					' All async operations have to call PostOperationCompleted before exiting
					_UserStateToLifetime.Remove(asyncOp.UserSuppliedState)
					' Posts through _OnCompletedDelegate, so the cancellation is raised as
					' GetPricesCompleted.
					asyncOp.PostOperationCompleted(Me._OnCompletedDelegate, e)
				End If
			End SyncLock
		End Sub
#End Region

#Region "Overloads for GetXXXXAsync()"
		''' <summary>
		''' Registers the task id, starts RetrievalWorker asynchronously and returns at once. The
		''' result arrives through GetPricesCompleted on the context that was current when this was
		''' called.
		''' </summary>
		Friend Overridable Function GetPricesAsync(ByVal requests As List(Of CYSADEXService.PriceRequest),
												   ByVal priceList As IPriceList,
												   ByVal taskId As Object) As Boolean

			' CreateOperation captures the current SynchronizationContext; PostOperationCompleted
			' later uses it to run the completion on the calling, typically UI, thread.
			Dim asyncOp As AsyncOperation = AsyncOperationManager.CreateOperation(taskId)

			' Multiple threads will access the task dictionary,
			' so it must be locked to serialize access.
			SyncLock (_UserStateToLifetime.SyncRoot)
				If (_UserStateToLifetime.Contains(taskId)) Then
					' A task id that is still pending is rejected; GetPrices always passes a fresh
					' GUID.
					Throw New ArgumentException("Task ID parameter must be unique", "taskId")
				End If
				_UserStateToLifetime(taskId) = asyncOp
			End SyncLock

			' Start the asynchronous operation.
			Dim worker As WorkerEventHandler = AddressOf RetrievalWorker
			' The IAsyncResult is discarded and EndInvoke is never called, so the worker reports
			' only through completionMethodDelegate, which it always calls.
			worker.BeginInvoke(requests, priceList, asyncOp, Me._CompletionMethodDelegate, Nothing, Nothing)

			' Always True when it returns; a duplicate id throws instead of returning False.
			Return True
		End Function

		''' <summary>
		''' Same flow as GetPricesAsync, but runs VariantsRetrievalWorker and completes through
		''' GetStandardVariantsCompleted.
		''' </summary>
		Friend Overridable Function GetStandardVariantsAsync(requests As List(Of CYSADEXService.PriceRequest),
															 priceList As IPriceList,
															 taskId As Object) As Boolean

			Dim asyncOp As AsyncOperation = AsyncOperationManager.CreateOperation(taskId)

			' Multiple threads will access the task dictionary,
			' so it must be locked to serialize access.
			SyncLock (_UserStateToLifetime.SyncRoot)
				If (_UserStateToLifetime.Contains(taskId)) Then
					Throw New ArgumentException("Task ID parameter must be unique", "taskId")
				End If
				_UserStateToLifetime(taskId) = asyncOp
			End SyncLock

			' Start the asynchronous operation.
			Dim worker As WorkerEventHandler = AddressOf VariantsRetrievalWorker
			worker.BeginInvoke(requests, priceList, asyncOp, Me._StandardVariantCompletionMethodDelegate, Nothing, Nothing)

			Return True
		End Function

#End Region

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If (disposing AndAlso (Not Me._Components Is Nothing)) Then
				_Components.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub

		Protected Overridable Sub InitializeDelegates()
			' Completion runs in two steps: the worker calls the completion method, which posts
			' the completed delegate to the captured context, which raises the event.
			_OnCompletedDelegate = AddressOf GetCompleted
			_CompletionMethodDelegate = AddressOf CompletionMethod
			_StandardVariantCompletionMethodDelegate = AddressOf StandardVariantCompletionMethod
			_OnStandardVariantCompletedDelegate = AddressOf StandardVariantGetCompleted
		End Sub

		Protected Sub OnGetPricesCompleted(ByVal e As GetPricesCompletedEventArgs)
			RaiseEvent GetPricesCompleted(Me, e)
		End Sub

		Private Sub OnGetStandardVariantCompleted(e As GetStandardVariantCompletedEventArgs)
			RaiseEvent GetStandardVariantsCompleted(Me, e)
		End Sub


		''' <summary>
		''' Runs on the worker thread. It packages the worker's state into event args and delivers
		''' them only if the task is still pending; CancelAsync has already delivered its own
		''' completion for cancelled tasks.
		''' </summary>
		Private Sub CompletionMethod(ByVal calculateState As Object)
			' Extract the AsyncOperation from the state sent
			' by the delegate.
			Dim gcp As GetPricesState = CType(calculateState, GetPricesState)
			Dim asyncOp As AsyncOperation = gcp.asyncOp

			' Create the event-args to send with event
			Dim completedEventArgs As New GetPricesCompletedEventArgs(
				gcp.Requests,
				gcp.Results,
				gcp.Exception,
				gcp.Canceled,
				gcp.asyncOp.UserSuppliedState,
				gcp.State,
				gcp.StateMessage,
				gcp.RequestTime)
			' Cleared once the args hold everything needed, so only the args carry the results
			' onward.
			gcp = Nothing

			' Ensure that the operation is still outstanding. 
			' If it was canceled, then the operation must be 
			' removed from the dictionary of pending operations.
			SyncLock (Me._UserStateToLifetime.SyncRoot)
				' Raise GetPricesCompleted event
				If (Me.TaskCanceled(asyncOp.UserSuppliedState) = False) Then
					' Removed before posting, under the lock, so a concurrent CancelAsync finds
					' the task gone and cannot post a second completion.
					Me._UserStateToLifetime.Remove(asyncOp.UserSuppliedState)
					' Finally, Post the GetPricesCompleted event
					asyncOp.PostOperationCompleted(_OnCompletedDelegate, completedEventArgs)
				End If
			End SyncLock
		End Sub

		''' <summary>
		''' Variant counterpart of CompletionMethod; it reads StandarVariantResults from the shared
		''' state type.
		''' </summary>
		Private Sub StandardVariantCompletionMethod(calculateState As Object)
			' Extract the AsyncOperation from the state sent
			' by the delegate.
			Dim gcp As GetPricesState = CType(calculateState, GetPricesState)
			Dim asyncOp As AsyncOperation = gcp.asyncOp

			' Create the event-args to send with event
			Dim completedEventArgs As New GetStandardVariantCompletedEventArgs(
				gcp.Requests,
				gcp.StandarVariantResults,
				gcp.Exception,
				gcp.Canceled,
				gcp.asyncOp.UserSuppliedState,
				gcp.State,
				gcp.StateMessage,
				gcp.RequestTime)
			gcp = Nothing

			' Ensure that the operation is still outstanding. 
			' If it was canceled, then the operation must be 
			' removed from the dictionary of pending operations.
			SyncLock (Me._UserStateToLifetime.SyncRoot)
				' Raise GetStandardVariantsCompleted event
				If (Me.TaskCanceled(asyncOp.UserSuppliedState) = False) Then
					Me._UserStateToLifetime.Remove(asyncOp.UserSuppliedState)
					' Finally, Post the GetStandardVariantsCompleted event
					asyncOp.PostOperationCompleted(_OnStandardVariantCompletedDelegate, completedEventArgs)
				End If
			End SyncLock
		End Sub

		Private Function CreateKey(ByVal request As CYSADEXService.PriceRequest, ByVal priceListId As Guid) As String
			' The key is the price list GUID string followed directly by the order code, parent
			' series and parent order code, with no separators. A request and a result match only
			' if the server echoes all three values exactly.
			Return String.Concat(priceListId.ToString(), request.Ordercode, request.ParentSeries, request.ParentOrdercode)
		End Function

		Private Function CreateKey(ByVal result As CYSADEXService.PriceResult, ByVal priceListId As Guid) As String
			Return String.Concat(priceListId.ToString(), result.Ordercode, result.ParentSeries, result.ParentOrdercode)
		End Function

		Private Function CreateKey(ByVal result As CYSADEXService.StandardVariantResult, ByVal priceListId As Guid) As String
			Return String.Concat(priceListId.ToString(), result.Ordercode, result.ParentSeries, result.ParentOrdercode)
		End Function

#Region "Completion Event raisers"
		''' <summary>
		''' Runs on the captured context after PostOperationCompleted and raises GetPricesCompleted
		''' there.
		''' </summary>
		Private Sub GetCompleted(ByVal operationState As Object)
			Dim e As GetPricesCompletedEventArgs = CType(operationState, GetPricesCompletedEventArgs)
			OnGetPricesCompleted(e)
		End Sub

		Private Sub StandardVariantGetCompleted(operationState As Object)
			Dim e As GetStandardVariantCompletedEventArgs = CType(operationState, GetStandardVariantCompletedEventArgs)
			OnGetStandardVariantCompleted(e)
		End Sub
#End Region

		''' <summary>
		''' Let's you know wheter a given operation has been canceled or not.
		''' </summary>
		Private Function TaskCanceled(ByVal taskId As Object) As Boolean
			' A Nothing id counts as cancelled, as does any id no longer in the pending map.
			Return (taskId Is Nothing) OrElse
				Not _UserStateToLifetime.Contains(taskId)
		End Function

		Private Sub InitializeComponent()
		End Sub

		''' <summary>
		''' Splits the requests into cache hits and misses, sends only the misses to the web
		''' service, caches new successes and merges both. It always finishes by calling
		''' completionMethodDelegate with a GetPricesState, even when cancelled before starting.
		''' </summary>
		Private Sub RetrievalWorker(ByVal requests As List(Of CYSADEXService.PriceRequest),
									ByVal priceList As IPriceList,
									ByVal asyncOp As AsyncOperation,
									ByVal completionMethodDelegate As SendOrPostCallback)

			Dim pricesResult As CYSADEXService.PricesResultMessage = Nothing
			Dim priceResults As New List(Of CYSADEXService.PriceResult)
			Dim results As IEnumerable(Of CYSADEXService.PriceResult)
			Dim myRequests As IEnumerable(Of CYSADEXService.PriceRequest)
			Dim exception As Exception = Nothing

			' A task cancelled before this point skips all work and reports empty results with
			' Canceled set.
			If (Not Me.TaskCanceled(asyncOp.UserSuppliedState)) Then
				Try
					If _UseCache Then
						SyncLock _ResultCache
							' Hits are materialized with ToList inside the lock. With caching on,
							' priceList must not be Nothing, because reading its Id would throw
							' and the outer Catch would report that exception.
							results = requests.Where(Function(r As CYSADEXService.PriceRequest) _ResultCache.ContainsKey(Me.CreateKey(r, priceList.Id))) _
								.Select(Function(r As CYSADEXService.PriceRequest) _ResultCache(Me.CreateKey(r, priceList.Id))).ToList()
							myRequests = requests.Where(Function(r As CYSADEXService.PriceRequest) Not _ResultCache.ContainsKey(Me.CreateKey(r, priceList.Id))).Select(Function(r As CYSADEXService.PriceRequest) r).ToList()
						End SyncLock
					Else
						results = Nothing
						myRequests = requests
					End If

					' When every request was a cache hit, no web call is made and pricesResult
					' stays Nothing, so the state and message in the args stay empty.
					If myRequests.Count > 0 Then
						Try
							pricesResult = ServiceLocator.Current.GetInstance(Of IWebCommunicationService).GetPrices(New List(Of CYSADEXService.PriceRequest)(myRequests), priceList)

							If (pricesResult IsNot Nothing AndAlso
								pricesResult.Results IsNot Nothing) Then
								priceResults.AddRange(pricesResult.Results)
							End If
						Catch ex As ArgumentNullException
							If (String.Compare(ex.ParamName, "Invalid TROXNET credentials", True) = 0) Then
								pricesResult = New CYSADEXService.PricesResultMessage
								pricesResult.MessageId = Guid.NewGuid().ToString()
								pricesResult.RequestStart = DateTime.Now.ToUniversalTime()
								pricesResult.State = MessageStates.AuthenticationFailed
								pricesResult.StateMessage = "Authentication failed!"
							End If
						Catch ex As Exception
							' swallow
						End Try
					End If

					If _UseCache Then
						SyncLock _ResultCache
							' PriceResults abspeichern
							For Each res As CYSADEXService.PriceResult In priceResults
								' Only results whose state is "SUCCESS" (ignoring case) are
								' cached, and an existing key keeps its first value.
								If String.Compare("SUCCESS", res.State, StringComparison.InvariantCultureIgnoreCase) = 0 Then
									Dim resultKey As String = CreateKey(res, priceList.Id)
									If Not _ResultCache.ContainsKey(resultKey) Then
										_ResultCache.Add(resultKey, res)
									End If
								End If
							Next
						End SyncLock
						' Restliche Abschnitte mit den gecachten wieder auffüllen
						If (results IsNot Nothing) AndAlso (results.Count > 0) Then
							' Fresh results come first and cached ones after them, so the result
							' order does not follow the request order. For example, requests A, B
							' and C with B cached give A, C, B.
							priceResults.AddRange(results)
						End If
					End If
				Catch ex As Exception
					' A failure outside the web call drops all results and reports the exception,
					' which the completion handler treats as Failed.
					priceResults = New List(Of CYSADEXService.PriceResult)
					exception = ex
				End Try
			End If

			' Cancellation is checked again here, so a CancelAsync during the web call is
			' reflected in the state.
			Dim retrievalState As New GetPricesState(
				requests, priceResults,
				pricesResult,
				exception,
				TaskCanceled(asyncOp.UserSuppliedState), asyncOp)

			' Called directly on the worker thread; the completion method switches to the captured
			' context by posting.
			completionMethodDelegate(retrievalState)
		End Sub

		''' <summary>
		''' Same flow as RetrievalWorker, but calls GetStandardVariants and uses
		''' _variantsResultCache.
		''' </summary>
		Private Sub VariantsRetrievalWorker(requests As List(Of CYSADEXService.PriceRequest),
											priceList As IPriceList,
											asyncOp As AsyncOperation,
											completionMethodDelegate As SendOrPostCallback)

			Dim pricesResult As CYSADEXService.StandardVariantResultMessage = Nothing
			Dim priceResults As New List(Of CYSADEXService.StandardVariantResult)
			Dim results As IEnumerable(Of CYSADEXService.StandardVariantResult)
			Dim myRequests As IEnumerable(Of CYSADEXService.PriceRequest)
			Dim exception As Exception = Nothing

			If (Not Me.TaskCanceled(asyncOp.UserSuppliedState)) Then
				Try
					If _UseCache Then
						SyncLock _variantsResultCache
							results = requests.Where(Function(r As CYSADEXService.PriceRequest) _variantsResultCache.ContainsKey(Me.CreateKey(r, priceList.Id))) _
								.Select(Function(r As CYSADEXService.PriceRequest) _variantsResultCache(Me.CreateKey(r, priceList.Id))).ToList()
							myRequests = requests.Where(Function(r As CYSADEXService.PriceRequest) Not _variantsResultCache.ContainsKey(Me.CreateKey(r, priceList.Id))).Select(Function(r As CYSADEXService.PriceRequest) r).ToList()
						End SyncLock
					Else
						results = Nothing
						myRequests = requests
					End If

					If myRequests.Count > 0 Then
						Try
							pricesResult = ServiceLocator.Current.GetInstance(Of IWebCommunicationService).GetStandardVariants(New List(Of CYSADEXService.PriceRequest)(myRequests), priceList)

							If (pricesResult IsNot Nothing AndAlso
								pricesResult.Results IsNot Nothing) Then
								priceResults.AddRange(pricesResult.Results)
							End If
						Catch ex As ArgumentNullException
							If (String.Compare(ex.ParamName, "Invalid TROXNET credentials", True) = 0) Then
								pricesResult = New CYSADEXService.StandardVariantResultMessage
								pricesResult.MessageId = Guid.NewGuid().ToString()
								pricesResult.RequestStart = DateTime.Now.ToUniversalTime()
								pricesResult.State = MessageStates.AuthenticationFailed
								pricesResult.StateMessage = "Authentication failed!"
							End If
						Catch ex As Exception
							' swallow
						End Try
					End If

					If _UseCache Then
						SyncLock _variantsResultCache
							' PriceResults abspeichern
							For Each res As CYSADEXService.StandardVariantResult In priceResults
								If String.Compare("SUCCESS", res.State, StringComparison.InvariantCultureIgnoreCase) = 0 Then
									Dim resultKey As String = CreateKey(res, priceList.Id)
									If Not _variantsResultCache.ContainsKey(resultKey) Then
										_variantsResultCache.Add(resultKey, res)
									End If
								End If
							Next
						End SyncLock
						' Restliche Abschnitte mit den gecachten wieder auffüllen
						If (results IsNot Nothing) AndAlso (results.Count > 0) Then
							priceResults.AddRange(results)
						End If
					End If
				Catch ex As Exception
					priceResults = New List(Of CYSADEXService.StandardVariantResult)
					exception = ex
				End Try
			End If

			Dim retrievalState As New GetPricesState(
				requests,
				priceResults,
				pricesResult,
				exception,
				TaskCanceled(asyncOp.UserSuppliedState),
				asyncOp)
			completionMethodDelegate(retrievalState)
		End Sub

#End Region 'Methods

#End Region 'Internals and Privates

#Region "Asynchronous Calls"

		''' <summary>
		''' Reads only _ResultCache, whatever UseCache says. Results come in request order, misses
		''' are skipped, and any exception, such as a Nothing priceList, gives an empty list.
		''' </summary>
		Friend Function GetPricesFromCache(requests As List(Of CYSADEXService.PriceRequest), priceList As IPriceList) As List(Of CYSADEXService.PriceResult)
			Dim myResults As IEnumerable(Of CYSADEXService.PriceResult)
			Dim resultsToReturn As New List(Of CYSADEXService.PriceResult)()

			Try
				SyncLock _ResultCache
					myResults = requests.Where(Function(r) _ResultCache.ContainsKey(Me.CreateKey(r, priceList.Id))).Select(Function(r) _ResultCache(Me.CreateKey(r, priceList.Id)))
					' The query is lazy; Count and AddRange each enumerate it, both inside the
					' lock.
					If ((myResults IsNot Nothing) AndAlso (myResults.Count > 0)) Then resultsToReturn.AddRange(myResults)
				End SyncLock
			Catch ex As Exception
				' swallow
			End Try

			Return resultsToReturn
		End Function

		''' <summary>
		''' Each of these Shared wrappers resolves the web service on every call and returns Nothing
		''' on any exception.
		''' </summary>
		Friend Shared Function GetPriceLists() As CYSADEXService.PriceListResult
			Dim result As CYSADEXService.PriceListResult = Nothing

			Try
				result = ServiceLocator.Current.GetInstance(Of IWebCommunicationService)() _
					.GetPriceLists()
			Catch ex As Exception
				' swallow
			End Try

			Return result
		End Function

		Friend Shared Function GetELNOLORServicesForMarketArea(marketArea As String) As CYSADEXService.ELNOLORServicesResult
			Dim result As CYSADEXService.ELNOLORServicesResult = Nothing

			Try
				result = ServiceLocator.Current.GetInstance(Of IWebCommunicationService)() _
					.GetELNOLORServices(marketArea)
			Catch ex As Exception
				' swallow
			End Try

			Return result
		End Function

		Friend Shared Function GenerateQuote(quoteNumber As String, quoteLines As List(Of CYSADEXService.QuoteRequestLine), quoteFootText As List(Of String)) As CYSADEXService.QuoteResultMessage
			Dim result As CYSADEXService.QuoteResultMessage = Nothing

			Try
				result = ServiceLocator.Current.GetInstance(Of IWebCommunicationService)() _
					.GenerateQuote(quoteNumber, quoteLines, quoteFootText)
			Catch ex As Exception
				' swallow
			End Try

			Return result
		End Function


#End Region 'Asynchronous Calls

	End Class

#End Region 'Price Manager Class

#Region "PriceTableFiller Class"
	''' <summary>
	''' Fills one DataTable's price cells through an adapter. It reads the rows' order codes on a
	''' background task, requests prices through IPriceService, writes them when its own task id
	''' comes back, and then raises PriceTableUpdated.
	''' </summary>
	Private Class PriceTableFiller
		Public Delegate Sub PriceTableUpdatedEventHandler(ByVal priceTableFiller As PriceTableFiller,
														  ByVal dataTable As DataTable,
														  ByVal priceTaskId As String)
		''' <summary>
		''' The table is held strongly and the adapter only weakly, so a running filler does not
		''' keep the adapter alive.
		''' </summary>
		Private _dataTable As DataTable
		''' <summary>
		''' The filler's own id, used as the registry key in PriceService.
		''' </summary>
		Private _taskId As String = String.Empty
		Private _priceTask As Task = Nothing
		''' <summary>
		''' Receives the PriceManager task id from IPriceService.GetPrices; incoming events are
		''' matched against it.
		''' </summary>
		Private _priceTaskId As String = String.Empty
		Private _priceTaskCancellationTokenSource As CancellationTokenSource
		Private _priceTaskCancellationToken As CancellationToken
		Private _adapter As WeakReference

		Public ReadOnly Property Adapter() As IPriceTableAdapter
			Get
				' Returns Nothing once the adapter has been collected.
				Return CType(_adapter.Target, IPriceTableAdapter)
			End Get
		End Property

		Public ReadOnly Property TaskId() As String
			Get
				Return _taskId
			End Get
		End Property

		Public Sub New(ByVal table As DataTable, ByVal adapter As IPriceTableAdapter)
			Me._dataTable = table
			Me._adapter = New WeakReference(adapter)
			Me._taskId = Guid.NewGuid().ToString()
		End Sub

		Public Event PriceTableUpdated As PriceTableUpdatedEventHandler

		''' <summary>
		''' Creates a new token source on each call, then starts updatePricesInResultGrid on the
		''' thread pool. The token is only checked inside that method; it is not passed to StartNew.
		''' </summary>
		Public Sub GetPrices()
			Me._priceTaskCancellationTokenSource = New CancellationTokenSource
			Me._priceTaskCancellationToken = Me._priceTaskCancellationTokenSource.Token
			Me._priceTask = Task.Factory.StartNew(AddressOf Me.updatePricesInResultGrid)
		End Sub

		''' <summary>
		''' A collected adapter makes the filler drop its weak reference and stop without raising
		''' any event.
		''' </summary>
		Private Sub updatePricesInResultGrid()
			If (Not Me._adapter Is Nothing) AndAlso
				(Me._adapter.IsAlive) Then

				Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
				' Uses the saved language, not the unsaved one, to set the culture of this
				' thread-pool thread.
				Dim uiLanguage As Language = settings.GetSettings(Of SettingsUnitsData)().LanguageObject
				If uiLanguage IsNot Nothing Then
					Dim cultureInfo As System.Globalization.CultureInfo = Culture.GetLanguageCultureInfo(uiLanguage)
					If Not cultureInfo.Equals(Threading.Thread.CurrentThread.CurrentUICulture) Then
						Threading.Thread.CurrentThread.CurrentUICulture = cultureInfo
					End If
				End If

				' Get ordercodes from table
				If (Not Me._priceTaskCancellationToken.IsCancellationRequested) Then
					Dim ordercodes As New List(Of IOrdercodeBase)
					Dim oc As IOrdercodeBase = Nothing


					For Each r As DataRow In Me._dataTable.Rows
						' Cancellation is checked per row, so a cancelled filler stops reading
						' rows and never requests prices.
						If (Me._priceTaskCancellationToken.IsCancellationRequested) Then
							' Desktop.io cancellation structures could be disposed before we arrive here.
							Return
						End If

						' The adapter must also implement IPriceListAdapter(Of DataRow); rows for
						' which it returns Nothing are not priced.
						oc = CType(Me.Adapter, IPriceListAdapter(Of DataRow)).CreateOrdercode(r)

						If oc IsNot Nothing Then
							ordercodes.Add(oc)
						End If
					Next

					If (Not Me._priceTaskCancellationToken.IsCancellationRequested) Then
						' Initialize event handlers
						Me.initializeEventHandlers()

						' Get prices
						Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

						' _priceTaskId is assigned ByRef when GetPrices returns; it stays empty if
						' prices are off or the request failed.
						priceService.GetPrices(ordercodes, Me._priceTaskId)
					End If
				End If
			Else
				Me._adapter = Nothing
			End If
		End Sub

		''' <summary>
		''' Handles only the batch whose task id matches _priceTaskId. It rebuilds each row's order
		''' code, writes the joined price or a zero price, raises PriceTableUpdated once and unhooks
		''' itself.
		''' </summary>
		Private Sub OnPricesChanged(ByVal prices As IDictionary(Of PriceKey, IPrice), ByVal taskId As String)
			If (Not Me._adapter Is Nothing) AndAlso
				Me._adapter.IsAlive Then
				Dim tableAdapter As IPriceTableAdapter = CType(Me._adapter.Target, IPriceTableAdapter)

				' Does this message belong to our Task (or is it a message from other Task)
				If (String.Compare(taskId, Me._priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0) Then
					Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

					Dim ordercode As IOrdercodeBase = Nothing
					Dim price As IPrice = Nothing
					For Each r As DataRow In Me._dataTable.Rows
						ordercode = CType(tableAdapter, IPriceListAdapter(Of DataRow)).CreateOrdercode(r)

						' ConnectOrdercodeWithPrices reuses price as its ByRef output; a False
						' result sends the row to the empty-price branch.
						If priceService.ConnectOrdercodeWithPrices(ordercode, prices, price) Then
							If CType(tableAdapter, IPriceListAdapter(Of DataRow)).Advanced Then
								CType(tableAdapter, IPriceListAdapter(Of DataRow)).WritePriceAdvanced(r, price)
							Else
								' The simple mode writes a display string of the complete client
								' price.
								CType(tableAdapter, IPriceListAdapter(Of DataRow)).WritePrice(r, price.GetPriceDisplayString(PriceType.ClientPrice, PriceModification.CompletePrice))
							End If
						Else ' Write empty price
							If CType(tableAdapter, IPriceListAdapter(Of DataRow)).Advanced Then
								CType(tableAdapter, IPriceListAdapter(Of DataRow)).WritePriceAdvanced(r, Nothing)
							Else
								' The zero value is formatted with empty currency texts, so
								' unpriced rows still get a consistently formatted cell.
								CType(tableAdapter, IPriceListAdapter(Of DataRow)).WritePrice(r, ProductData.Price.ApplyPriceDisplayFormat(0, String.Empty, String.Empty, PriceType.ClientPrice))
							End If
						End If
					Next

					' The inner task id is passed on; PriceService.OnPriceTableUpdated reports the
					' filler's own TaskId instead.
					RaiseEvent PriceTableUpdated(Me, Me._dataTable, Me._priceTaskId)

					Me.removeEventHandlers()
				End If
			Else
				Me._adapter = Nothing
			End If
		End Sub

		''' <summary>
		''' Only Failed is handled here: every row gets an empty price, then the table is reported
		''' and the handlers removed. Success is handled by OnPricesChanged, which unhooks before
		''' StateChanged Finished arrives.
		''' </summary>
		Private Sub OnStateChanged(ByVal message As String, ByVal state As IPriceService.PriceState, ByVal taskId As String)
			If (Not Me._adapter Is Nothing) AndAlso
				Me._adapter.IsAlive Then

				' Does this message belong to our Task (or is it a message from other Task)
				If (String.Compare(taskId, Me._priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0) Then
					If (state = IPriceService.PriceState.Failed) Then
						For Each r As DataRow In Me._dataTable.Rows
							If CType(Me.Adapter, IPriceListAdapter(Of DataRow)).Advanced Then
								CType(Me.Adapter, IPriceListAdapter(Of DataRow)).WritePriceAdvanced(r, New ProductData.Price())
							Else
								CType(Me.Adapter, IPriceListAdapter(Of DataRow)).WritePrice(r, ProductData.Price.ApplyPriceDisplayFormat(0, String.Empty, String.Empty, PriceType.ClientPrice))
							End If
						Next

						RaiseEvent PriceTableUpdated(Me, Me._dataTable, Me._priceTaskId)

						Me.removeEventHandlers()
					End If
				End If
			Else
				Me._adapter = Nothing
			End If
		End Sub

		''' <summary>
		''' Signals cancellation and waits up to 500 ms for the task, then clears the task state and
		''' unhooks whether or not the wait succeeded.
		''' </summary>
		Public Sub cancelPriceTask()
			If Me._priceTask IsNot Nothing Then
				Try
					Me._priceTaskCancellationTokenSource.Cancel()
					Me._priceTask.Wait(500)
				Catch ex As AggregateException
					' Handle treats OperationCanceledException as handled. Other inner exceptions
					' are logged and rethrown wrapped in a new AggregateException, which reaches
					' CancelGetPrices' Catch after Finally runs.
					ex.Handle(
						Function(x As Exception)
							If (TypeOf x Is OperationCanceledException) Then
								Return True
							End If

							Log.Error(x)
							Return False
						End Function)
				Finally
					Me._priceTaskCancellationTokenSource = Nothing
					Me._priceTaskCancellationToken = Nothing
					Me._priceTask = Nothing

					Me.removeEventHandlers()
				End Try
			End If
		End Sub

		Private Sub initializeEventHandlers()
			' The service is resolved from the locator each time, so attach and detach hit
			' whatever instance is registered there.
			Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

			AddHandler priceService.PricesChanged, AddressOf OnPricesChanged
			AddHandler priceService.StateChanged, AddressOf OnStateChanged
		End Sub

		Private Sub removeEventHandlers()
			Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

			RemoveHandler priceService.PricesChanged, AddressOf OnPricesChanged
			RemoveHandler priceService.StateChanged, AddressOf OnStateChanged
		End Sub
	End Class
#End Region 'PriceTableFiller Class

#Region "GetPricesState Class"
	''' <summary>
	''' A class to represent the state of a 
	''' Price  request
	''' </summary>
	Friend Class GetPricesState

		''' <summary>
		''' Called by RetrievalWorker. It copies the request and result lists into new lists and
		''' reads the state, message and elapsed time from the server message when one exists.
		''' </summary>
		Friend Sub New(
			ByVal requests As List(Of CYSADEXService.PriceRequest),
			ByVal results As List(Of CYSADEXService.PriceResult),
			ByVal result As PricesResultMessage,
			ByVal ex As Exception, ByVal canceled As Boolean,
			ByVal asyncOp As AsyncOperation)

			_Requests = New List(Of CYSADEXService.PriceRequest)
			If requests IsNot Nothing Then
				_Requests.AddRange(requests)
			End If

			_Results = New List(Of CYSADEXService.PriceResult)
			If (results IsNot Nothing) Then
				_Results.AddRange(results)
			End If

			If result IsNot Nothing Then
				' Stores the enum name, for example "AuthenticationFailed"; the completion
				' handlers compare that text ignoring case.
				_State = [Enum].GetName(GetType(MessageStates), result.State)
				_StateMessage = result.StateMessage
				' Elapsed time from the message's UTC RequestStart to now. With no message it
				' stays TimeSpan.Zero and the state texts stay empty.
				_RequestTime = DateTime.Now.ToUniversalTime - result.RequestStart
			End If

			_Canceled = canceled
			_Exception = ex
			Me.asyncOp = asyncOp
		End Sub

		''' <summary>
		''' Variant counterpart; here Results stays Nothing and only StandarVariantResults is
		''' filled.
		''' </summary>
		Friend Sub New(
			ByVal requests As List(Of CYSADEXService.PriceRequest),
			ByVal results As List(Of CYSADEXService.StandardVariantResult),
			ByVal result As StandardVariantResultMessage,
			ByVal ex As Exception, ByVal canceled As Boolean,
			ByVal asyncOp As AsyncOperation)

			_Requests = New List(Of CYSADEXService.PriceRequest)
			If requests IsNot Nothing Then
				_Requests.AddRange(requests)
			End If

			_VariantsResults = New List(Of CYSADEXService.StandardVariantResult)
			If (results IsNot Nothing) Then
				_VariantsResults.AddRange(results)
			End If

			If result IsNot Nothing Then
				_State = [Enum].GetName(GetType(MessageStates), result.State)
				_StateMessage = result.StateMessage
				_RequestTime = DateTime.Now.ToUniversalTime - result.RequestStart
			End If

			_Canceled = canceled
			_Exception = ex
			Me.asyncOp = asyncOp
		End Sub

		''' <summary>
		''' Read by the completion methods to get the user state and to post completion.
		''' </summary>
		Friend asyncOp As AsyncOperation

		''' <summary>
		''' The exception that occured while retrieving the prices
		''' </summary>
		Private _Exception As Exception = Nothing

		''' <summary>
		''' The request time
		''' </summary>
		Private _RequestTime As TimeSpan = Nothing

		''' <summary>
		''' The request data
		''' </summary>
		Private _Requests As List(Of CYSADEXService.PriceRequest) = Nothing

		''' <summary>
		''' The results
		''' </summary>
		Private _Results As List(Of CYSADEXService.PriceResult) = Nothing

		Private _VariantsResults As List(Of CYSADEXService.StandardVariantResult) = Nothing

		''' <summary>
		''' The request status
		''' </summary>
		Private _State As String = String.Empty

		''' <summary>
		''' The request status message
		''' </summary>
		Private _StateMessage As String = String.Empty

		Private _Canceled As Boolean = False

		Friend ReadOnly Property Exception() As Exception
			Get
				Return Me._Exception
			End Get
		End Property

		''' <summary>
		''' Gets the request time
		''' </summary>
		Friend ReadOnly Property RequestTime() As TimeSpan
			Get
				Return Me._RequestTime
			End Get
		End Property

		''' <summary>
		''' Gets the request data
		''' </summary>
		Friend ReadOnly Property Requests() As List(Of CYSADEXService.PriceRequest)
			Get
				Return Me._Requests
			End Get
		End Property


		''' <summary>
		''' Gets the results
		''' </summary>
		Friend ReadOnly Property Results() As List(Of CYSADEXService.PriceResult)
			Get
				Return Me._Results
			End Get
		End Property

		Friend ReadOnly Property StandarVariantResults() As List(Of CYSADEXService.StandardVariantResult)
			Get
				Return Me._VariantsResults
			End Get
		End Property

		''' <summary>
		''' Gets the request status
		''' </summary>
		Friend ReadOnly Property State() As String
			Get
				Return Me._State
			End Get
		End Property

		''' <summary>
		''' Gets the request status message
		''' </summary>
		Friend ReadOnly Property StateMessage() As String
			Get
				Return Me._StateMessage
			End Get
		End Property

		Friend ReadOnly Property Canceled() As Boolean
			Get
				Return _Canceled
			End Get
		End Property
	End Class
#End Region

#Region "GetPricesCompletedEventArgs Class"
	''' <summary>
	''' Class for the GetPricesCompleted EventArgs
	''' </summary>
	Friend Class GetPricesCompletedEventArgs
		Inherits AsyncCompletedEventArgs

		''' <summary>
		''' Each custom getter calls RaiseExceptionIfNecessary, which throws
		''' InvalidOperationException when Cancelled is True and TargetInvocationException wrapping
		''' Error when Error is set. Readers must check Cancelled and Error first.
		''' </summary>
		Friend Sub New(ByVal requests As List(Of CYSADEXService.PriceRequest),
					   ByVal results As List(Of CYSADEXService.PriceResult),
					   ByVal e As Exception, ByVal canceled As Boolean,
					   ByVal state As Object,
					   ByVal requestState As String,
					   ByVal requestStateMessage As String,
					   ByVal requestTime As TimeSpan)
			' Error, Cancelled and UserState come from AsyncCompletedEventArgs; UserState carries
			' the task id.
			MyBase.New(e, canceled, state)
			Me._Requests = requests
			Me._Results = results
			_State = requestState
			_StateMessage = requestStateMessage
			_RequestTime = requestTime
		End Sub

		''' <summary>
		''' Gets the request time
		''' </summary>
		Friend ReadOnly Property RequestTime() As TimeSpan
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._RequestTime
			End Get
		End Property

		''' <summary>
		''' the request date
		''' </summary>
		Private _RequestTime As TimeSpan

		''' <summary>
		''' Gets the request data
		''' </summary>
		Friend ReadOnly Property Requests() As List(Of CYSADEXService.PriceRequest)
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._Requests
			End Get
		End Property

		''' <summary>
		''' The requests
		''' </summary>
		Private _Requests As List(Of CYSADEXService.PriceRequest)

		''' <summary>
		''' Gets the price or pricelist result
		''' </summary>
		Friend ReadOnly Property Results() As List(Of CYSADEXService.PriceResult)
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._Results
			End Get
		End Property

		''' <summary>
		''' The results
		''' </summary>
		Private _Results As List(Of CYSADEXService.PriceResult)

		''' <summary>
		''' Gets the request status
		''' </summary>
		Friend ReadOnly Property State() As String
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._State
			End Get
		End Property

		''' <summary>
		''' The request status
		''' </summary>
		Private _State As String

		''' <summary>
		''' Gets the request status message
		''' </summary>
		Friend ReadOnly Property StateMessage() As String
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._StateMessage
			End Get
		End Property

		''' <summary>
		''' The request status message
		''' </summary>
		Private _StateMessage As String
	End Class
#End Region 'GetPricesCompletedEventArgs Class

#Region "GetStandardVariantsCompletedEventArgs"
	Friend Class GetStandardVariantCompletedEventArgs
		Inherits AsyncCompletedEventArgs

		''' <summary>
		''' Same contract as GetPricesCompletedEventArgs, with standard-variant results; every
		''' getter throws when the operation was cancelled or failed.
		''' </summary>
		Friend Sub New(requests As List(Of CYSADEXService.PriceRequest),
					   results As List(Of CYSADEXService.StandardVariantResult),
					   ex As Exception,
					   canceled As Boolean,
					   state As Object,
					   requestState As String,
					   requestStateMessage As String,
					   requestTime As TimeSpan)
			MyBase.New(ex, canceled, state)
			Me._Requests = requests
			Me._Results = results
			_State = requestState
			_StateMessage = requestStateMessage
			_RequestTime = requestTime
		End Sub

		''' <summary>
		''' Gets the request time
		''' </summary>
		Friend ReadOnly Property RequestTime() As TimeSpan
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._RequestTime
			End Get
		End Property

		''' <summary>
		''' the request date
		''' </summary>
		Private _RequestTime As TimeSpan

		''' <summary>
		''' Gets the request data
		''' </summary>
		Friend ReadOnly Property Requests() As List(Of CYSADEXService.PriceRequest)
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._Requests
			End Get
		End Property

		''' <summary>
		''' The requests
		''' </summary>
		Private _Requests As List(Of CYSADEXService.PriceRequest)

		''' <summary>
		''' Gets the standard variant results
		''' </summary>
		Friend ReadOnly Property Results() As List(Of CYSADEXService.StandardVariantResult)
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._Results
			End Get
		End Property

		''' <summary>
		''' The results
		''' </summary>
		Private _Results As List(Of CYSADEXService.StandardVariantResult)

		''' <summary>
		''' Gets the request status
		''' </summary>
		Friend ReadOnly Property State() As String
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._State
			End Get
		End Property

		''' <summary>
		''' The request status
		''' </summary>
		Private _State As String

		''' <summary>
		''' Gets the request status message
		''' </summary>
		Friend ReadOnly Property StateMessage() As String
			Get
				Me.RaiseExceptionIfNecessary()
				Return Me._StateMessage
			End Get
		End Property

		''' <summary>
		''' The request status message
		''' </summary>
		Private _StateMessage As String
	End Class
#End Region
#End Region


End Class
