Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup.LabControl.Data
Imports System.ComponentModel
Imports CYSADEX.Productgroup.LabControl.Common

''' <summary>
''' Binding data handed to the volume-flow, silencer, cladding, acoustic input and acoustic data
''' panels in InitGui.
''' </summary>
Public Interface ILabControlBindingData
    Inherits IVolumeflowControllerBindingData
    Inherits INotifyPropertyChanged
    Inherits ICommonBindingData

    Sub SetRelevantOperatingValues()

    ''' <summary>
    ''' Answers whether the result list would still hold valid rows if the given field took
    ''' newValue; there is one overload for text and one for numeric values.
    ''' </summary>
    Function WouldHaveValidResults(ByVal changedValueType As LabControlBindingDataBase.ChangedField, ByVal newValue As String, ByVal orderCodeChanged As Boolean) As Boolean
    Function WouldHaveValidResults(ByVal changedValueType As LabControlBindingDataBase.ChangedField, ByVal newValue As Double, ByVal orderCodeChanged As Boolean) As Boolean

    ''' <summary>
    ''' Gibt die Ergebnisdatenzeile zurück, die den aktuellen Service und die aktuelle Baugröße hat
    ''' </summary>
    ''' <returns></returns>
    Function GetResultRowBySeriesAndSize(ByVal serieCladdingAndSilencer As String, ByVal size As String) As DataRow

    ''' <summary>
    ''' Liefert True, wenn die Datenzeile den Bestelldaten entspricht
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <returns></returns>
    Function IsValidResult(ByVal dataRow As DataRow) As Boolean

    ''' <summary>
    ''' Gets the Option relating the given OrderCodepart and Key
    ''' </summary>
    ''' <param name="partKey">Key of OrderCodePart</param>
    ''' <param name="optionKey">Key of OrderCodePart</param>
    ''' <returns>IOrderCodeOption relating to the given keys</returns>
    ''' <remarks></remarks>
    Overloads Function OrderCodeOption(ByVal partKey As String, ByVal optionKey As String) As IOrderCodeOption

    ''' <summary>
    ''' ChangeAcousticData takes the same row and index arguments as ChangeSelection, but not
    ''' the series and size strings.
    ''' </summary>
    Sub ChangeSelection(ByVal serieCladdingAndSilencer As String, ByVal size As String, ByVal selectedRow As DataRow, ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer)
    Sub ChangeAcousticData(ByVal selectedRow As DataRow, ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer)

    ''' <summary>
    ''' Represents an event when a new accessory is added.
    ''' </summary>
    Delegate Sub AddedAccessoryEventHandler()
End Interface
