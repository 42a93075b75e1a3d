' Defines everything the acoustic, cladding, silencer and volume-flow panels bind to; each of
' those interfaces takes it in InitGui. It merges volume-flow controller data, property-change
' notification and the common panel flags. On top of that it adds relevance flags that decide
' which sections apply, V1 to V6 visibility, titles and ranges, acoustic values, result-table
' access and ordercode option lookup. The Dummy, FMS and TVT binding data in this document
' override members of the same names to fit each series.
Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup.LabControl.Data
Imports System.ComponentModel
Imports CYSADEX.Productgroup.LabControl.Common

Public Interface ILabControlBindingData
    Inherits IVolumeflowControllerBindingData
    Inherits INotifyPropertyChanged
    Inherits ICommonBindingData

    Sub SetRelevantOperatingValues()

    ReadOnly Property AcousticInputDataAsString() As String
    ''' <summary>
    ''' Raised with no arguments, matching the AddedAccessoryEventHandler delegate declared at the
    ''' end of this interface.
    ''' </summary>
    Event AddedAccessory As AddedAccessoryEventHandler
    ''' <summary>
    ''' Also declared under this name on ILabControlModuleExpansionBindingData. The FMS binding data
    ''' returns True here and the Dummy one returns False.
    ''' </summary>
    ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
    ReadOnly Property AreVolumeFlowsWarmColdRelevant() As Boolean
    ReadOnly Property CanHaveCladding As Boolean
    ReadOnly Property CanHaveSilencer As Boolean
    ReadOnly Property CladdingItems As List(Of ComboBoxItem(Of Integer))
    Property ConstantVolumeFlow As Boolean
    ''' <summary>
    ''' TVT returns option 01 of part 05, while FMS and Dummy return Nothing, so callers must handle
    ''' a missing option.
    ''' </summary>
    ReadOnly Property ControlModeOption As IOrderCodeOption
    Property CurrentCladding() As ComboBoxItem(Of Integer)
    Property CurrentSilencerFilterResult() As String
    ReadOnly Property DefaultSilencer() As String
    Property DeltaPa As Double
    ReadOnly Property DeltaPaMax As Integer
    ReadOnly Property DeltaPaMin As Integer
    Property GeneratedNoise() As Double
    Property GeneratedNoiseAttenuation() As Double
    Property GeneratedNoiseMax As Double
    Property GeneratedOctave() As Double()
    ReadOnly Property HasConstantVolumeFlowPage As Boolean
    ReadOnly Property HasControlModeOption As Boolean
    ReadOnly Property HasVariableVolumeFlowPage As Boolean
    Property InsertionLossOctave() As Double()
    ReadOnly Property IsAcousticDataRelevant As Boolean
    ReadOnly Property IsAcousticInputRelevant As Boolean
    ReadOnly Property IsCladdingFilterRelevant As Boolean
    ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
    ReadOnly Property IsControlComponentRelevant As Boolean
    ReadOnly Property IsDeltaPInputRelevant() As Boolean
    ReadOnly Property IsGeneratedNoiseInputRelevant() As Boolean
    ReadOnly Property IsGrpFilterVisible() As Boolean
    ReadOnly Property IsLabControl As Boolean
    ReadOnly Property IsRadiatedNoiseInputRelevant() As Boolean
    ReadOnly Property IsRadiatedNoiseOutputRelevant() As Boolean
    ReadOnly Property IsResultListRelevant As Boolean
    ReadOnly Property IsSilencerFilterRelevant As Boolean
    ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
    ReadOnly Property IsVariControl As Boolean
    ReadOnly Property IsVariableVolumeFlowPageEnabled As Boolean
    ReadOnly Property IsVolumeFlowRelevant As Boolean
    Property RadiatedNoise() As Double
    Property RadiatedNoiseAttenuation() As Double
    Property RadiatedNoiseMax As Double
    Property RadiatedOctave() As Double()
    ReadOnly Property ResultTable() As DataTable
    ''' <summary>
    ''' The Dummy variant returns the fixed name DummySerieLab.
    ''' </summary>
    ReadOnly Property Series As String
    ReadOnly Property ShowAcousticData() As Boolean
    ReadOnly Property SilencerfilterResult() As String
    ReadOnly Property V1Enabled() As Boolean
    ReadOnly Property V1RangeMax() As Double
    ReadOnly Property V1RangeMin() As Double
    ReadOnly Property V2Enabled() As Boolean
    ReadOnly Property V3Enabled() As Boolean
    ReadOnly Property V4Enabled() As Boolean
    ReadOnly Property V4RangeMax() As Double
    ReadOnly Property V4RangeMin() As Double
    ReadOnly Property V5Enabled() As Boolean
    ReadOnly Property V5RangeMax() As Double
    ReadOnly Property V5RangeMin() As Double
    ReadOnly Property V6Enabled() As Boolean
    Property VolumeFlow2 As Double
    Property VolumeFlowConstant() As Double
    ReadOnly Property VolumeFlowConstantEnabled() As Boolean
    Property VolumeFlowMax As Double
    Property VolumeFlowMaxCold As Double
    ReadOnly Property VolumeFlowMaxMax As Integer
    Property VolumeFlowMin As Double
    Property VolumeFlowMinCold As Double
    ReadOnly Property VolumnflowInputDataAsString() As String
    ''' <summary>
    ''' TVT builds this text from the ordercode and silencer data and parses writes by prefix. Dummy
    ''' and FMS read empty and ignore writes.
    ''' </summary>
    Property SerieCladdingAndSilencer As String
    ''' <summary>
    ''' TVT maps this to option 01 of part 02; Dummy and FMS always read empty.
    ''' </summary>
    Property Size As String
    ''' <summary>
    ''' In TVT each Vn is visible unless option 0n of part 08 is NotAvailable. Dummy and FMS hide
    ''' all six.
    ''' </summary>
    ReadOnly Property V1Visible As Boolean
    ReadOnly Property V1Titel As String
    ReadOnly Property V2Visible As Boolean
    ReadOnly Property V2Titel As String
    ReadOnly Property V3Visible As Boolean
    ReadOnly Property V3Titel As String
    ReadOnly Property V4Visible As Boolean
    ReadOnly Property V4Titel As String
    ReadOnly Property V5Visible As Boolean
    ReadOnly Property V5Titel As String
    ReadOnly Property V6Visible As Boolean
    ReadOnly Property V6Titel As String
    ''' <summary>
    ''' NaN in Dummy and FMS means no range. TVT derives the range from series data divided by 3.6,
    ''' or falls back to the option range when the repository is empty.
    ''' </summary>
    ReadOnly Property V3RangeMin As Double
    ReadOnly Property V3RangeMax As Double

    ''' <summary>
    ''' The two overloads differ only in the type of the proposed new value for the changed field:
    ''' text or number.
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
    ''' Takes the selected row together with the column indexes indexGenF63Hz, indexRadF63Hz and
    ''' indexInsF63Hz. ChangeAcousticData takes the same row and indexes, but without series and
    ''' size.
    ''' </summary>
    Sub ChangeSelection(ByVal serieCladdingAndSilencer As String, ByVal size As String, ByVal selectedRow As DataRow, ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer)
    Sub ChangeAcousticData(ByVal selectedRow As DataRow, ByVal indexGenF63Hz As Integer, ByVal indexRadF63Hz As Integer, ByVal indexInsF63Hz As Integer)

    ''' <summary>
    ''' Represents an event when a new accessory is added.
    ''' </summary>
    Delegate Sub AddedAccessoryEventHandler()
End Interface
