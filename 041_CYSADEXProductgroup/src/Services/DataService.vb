' Routes each request to a module provider resolved from the service locator by plugin name and
' returns what that provider produces. Each method checks the plugin name before any lookup and
' returns Nothing, or does nothing for ResetData, when the name is null or empty. The module
' lookups, the default order code lookup and ResetData are timed with a Stopwatch and logged at
' Info level; the two data lookups are not timed. Data objects from the provider get their Id
' cleared to Guid.Empty before being cast to the caller's requested type.
Imports System.Security.Cryptography

Imports CommonServiceLocator

Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core

Imports NLog

Namespace Services
	Public Class DataService
		Implements IDataService

		Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(DataService).FullName)
		Private Shared ReadOnly LogType As String = "DataService"

		''' <summary>
		''' Liefert das CYSADEX-Modult für die Anzeige der Daten
		''' </summary>
		Public Overridable Function GetModulByData(ByVal data As IProductData, ByVal plugInName As String) As ICysadexModule Implements IDataService.GetModulByData
            ' The stopwatch starts before the name check, so the logged time covers both the keyed
            ' locator lookup and the provider call; an empty name returns without logging
            ' anything.
            Dim sw As New Stopwatch()
            sw.Start()

            If String.IsNullOrEmpty(plugInName) Then
				Return Nothing
			End If

			' The plugin name is the key of a named IModuleProvider registration; the resolved
			' provider builds the module from the data.
			Dim modul = ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugInName).GetModulByData(data)
            Log.Info("DataService.GetModulByData {0} ms (PlugIn:{1})", sw.ElapsedMilliseconds, plugInName)
            Return modul
		End Function

		''' <summary>
		'''     Liefert das CYSADEX-Modult für die Anzeige der Daten
		''' </summary>
		Public Overridable Function GetModulByOrderCode(ByVal orderCode As ICode, ByVal plugInName As String) As ICysadexModule Implements IDataService.GetModulByOrderCode
            Dim sw As New Stopwatch()
            sw.Start()

            If String.IsNullOrEmpty(plugInName) Then
				Return Nothing
			End If

			Dim modul = ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugInName).GetModulByOrderCode(orderCode)
            Log.Info("DataService.GetModulByOrderCode {0} ms (PlugIn:{1})", sw.ElapsedMilliseconds, plugInName)
            Return modul
		End Function

		''' <summary>
		''' Liefert die Daten für die Serie des OrderCode
		''' </summary>
		Public Overridable Function GetDataBySerie(Of TData As IProductData)(ByVal orderCode As ICode, ByVal plugInName As String) As TData Implements IDataService.GetDataBySerie
			' Unlike GetDataByOrderCode, a null order code is also rejected here before reaching
			' the provider; Or evaluates both operands, which has no effect since neither has side
			' effects.
			If String.IsNullOrEmpty(plugInName) Or (orderCode Is Nothing) Then
                Return Nothing
            End If

            Dim data = ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugInName).GetDataBySerie(orderCode)
            ' Callers therefore receive the data without any identity the provider had assigned.
            data.Id = System.Guid.Empty
			' CType throws InvalidCastException when the provider's data is not a TData.
			Return CType(data, TData)
		End Function

		''' <summary>
		''' Liefert die Daten mit einem bestimmten OrderCode
		''' </summary>
		Public Function GetDataByOrderCode(Of TData As IProductData)(ByVal orderCode As ICode, ByVal plugInName As String) As TData Implements IDataService.GetDataByOrderCode
            If String.IsNullOrEmpty(plugInName) Then
                Return Nothing
            End If

            Dim data = ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugInName).GetDataByOrderCode(orderCode)
            If data Is Nothing Then
                Return Nothing
            End If
            data.Id = System.Guid.Empty
            Return CType(data, TData)
        End Function


		''' <summary>
        ''' Liefert den OrderCode für die Serie des OrderCode
		''' </summary>
		Public Overridable Function GetDefaultOrderCodeBySerie(ByVal serie As String, plugInName As String) As ICode Implements IDataService.GetDefaultOrderCodeBySerie
            Dim sw As New Stopwatch()
            sw.Start()

            If String.IsNullOrEmpty(plugInName) Then
				Return Nothing
			End If

			Dim orderCode = ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugInName).GetDefaultOrderCodeBySerie(serie)
            Log.Info("DataService.GetDefaultOrderCodeBySerie {0} ms (PlugIn:{1})", sw.ElapsedMilliseconds, plugInName)
            Return orderCode
		End Function

		''' <summary>
		''' Lösch interne Daten für einer bestimmten Serie
        ''' </summary>
		Public Overridable Sub ResetData(ByVal orderCode As ICode, ByVal plugInName As String) Implements IDataService.ResetData
            Dim sw As New Stopwatch()
            sw.Start()

            ' Only a non-empty plugin name reaches the provider and the log; otherwise the call is
            ' ignored without any message.
            If Not String.IsNullOrEmpty(plugInName) Then
				ServiceLocator.Current.GetInstance(Of IModuleProvider)(plugInName).ResetData(orderCode)
                Log.Info("DataService.ResetData {0} ms (PlugIn:{1})", sw.ElapsedMilliseconds, plugInName)
            End If
		End Sub
	End Class
End Namespace
