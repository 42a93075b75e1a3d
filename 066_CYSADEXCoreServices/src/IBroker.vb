Imports System.Data
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Prices
Imports CYSADEX.Core.Model.IOC
Imports System.Collections.Generic
Imports Tools.Interchange.OrderCode

''' <summary>
''' Disposing ends the broker. Each request comes as a DataTable pair and as a generic list
''' pair, and each pair has an async variant (result via PricesAvailable and taskID) and a
''' blocking variant. The async variant returns False when the service is not ready, for example
''' while it is still connecting.
''' </summary>
Public Interface IBroker
    Inherits IDisposable ' Inherit the Dispose method signature. 

    ''' <summary>
    ''' Occurs, when prices are available.
    ''' </summary>
    Event PricesAvailable As PricesAvailableEventHandler


#Region "Datatable versions of the methods"

    ''' <summary>
    ''' Startet eine asynchrone Preisanfrage. 
    ''' 
    ''' Bei vorhandenen Preisen wird eine Event ausgelöst, der die Tabelle mit Preisen enthält.
    ''' </summary>
    ''' <param name="dataTable">Die gesamte Tabelle, die mit Preisen gefüllt werden soll. Die Preise werden später nur zum Zeilen hinzugefügt.</param>
    ''' <param name="adapter">Der Adapter der die benötigten Projektions-Informationen für die Preisanfrage enthält.</param>
    ''' <param name="taskID">Die ID des Anfrage-Tasks, um den Service später auch zum Abbrechen des Tasks zu verwenden.</param>
    ''' <returns>True, wenn der Service bereit ist, die Anfrage zu bearbeiten. Andernfalls False. Beispielsweise ist der Service oft nicht bereit, solange die Verbindung zum Server hergestellt wird.</returns>
    ''' <remarks>
    ''' <seealso cref="PricesAvailableEventArgs"/>
    ''' </remarks>
    Function RequestData(ByVal dataTable As DataTable, ByVal adapter As IPriceTableAdapter, ByRef taskID As String) As Boolean

    ''' <summary>
    ''' Startet eine synchrone Preisanfrage.
    ''' </summary>
    ''' <param name="dataTable">Die gesamte Tabelle, die mit Preisen gefüllt werden soll.</param>
    ''' <param name="adapter">Der Adapter der die benötigten Informationen für die Preisanfrage enthält.</param>
    ''' <returns>True, bei erfolgreicher Kommunikation mit dem Preisdienst, andernfalls False.</returns>
    Function GetData(ByVal dataTable As DataTable, ByVal adapter As IPriceTableAdapter) As Boolean

#End Region


#Region "Datalist versions of the methods"

    ''' <summary>
    ''' Startet eine asynchrone Preisanfrage. 
    ''' 
    ''' Bei vorhandenen Preisen wird eine Event ausgelöst, der die Preise enthält.
    ''' </summary>
    ''' <typeparam name="T">Der Types des Parameterobjekts, das für Preisanfrage benötigt wird. Beispielsweise könnte hier ein <see cref="IOrderCode">Bestellcodes</see> übergeben werden.</typeparam>
    ''' <param name="adapter">Der Adapter der die benötigten Projektions-Informationen für die Preisanfrage enthält.</param>
    ''' <param name="taskID">Die ID des Anfrage-Tasks, um den Service später auch zum Abbrechen des Tasks zu verwenden.</param>
    ''' <returns>True, wenn der Service bereit ist, die Anfrage zu bearbeiten. Andernfalls False. Beispielsweise ist der Service oft nicht bereit, solange die Verbindung zum Server hergestellt wird.</returns>
    ''' <remarks>
    ''' <seealso cref="PricesAvailableEventArgs"/>
    ''' </remarks>
    Function RequestData(Of T)(dataList As IEnumerable(Of T), adapter As IPriceListAdapter(Of T), ByRef taskID As String) As Boolean

    ''' <summary>
    ''' Startet eine synchrone Preisanfrage.
    ''' </summary>
    ''' <typeparam name="T">Der Typ des Parameterobjekts, das für Preisanfrage benötigt wird. Beispielsweise könnte hier ein <see cref="IOrderCode">Bestellcodes</see> übergeben werden.</typeparam>
    ''' <param name="dataList">Die gesamte Datenstruktur, die mit Preisen gefüllt werden soll.</param>
    ''' <param name="adapter">Der Adapter der die benötigten Informationen für die Preisanfrage enthält.</param>
    ''' <returns>True, bei erfolgreicher Kommunikation mit dem Preisdienst, andernfalls False.</returns>
    Function GetData(Of T)(dataList As IEnumerable(Of T), adapter As IPriceListAdapter(Of T)) As Boolean

#End Region

End Interface
