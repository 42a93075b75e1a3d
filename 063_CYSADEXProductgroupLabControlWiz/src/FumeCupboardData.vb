' Models a fume cupboard controller in a room and builds on the shared control-panel data of its
' base class. The supply/extract air type is fixed to extract. One validation checks the
' minimum/maximum volume flow ratio against the room's diversity factor. Order-code parts and
' options are mapped to device settings. When the device function changes, the volume flow options
' of the order code are rewritten with factored, rounded values, and one OrderCode change event is
' raised at the end. Disposal releases the base resources first and then the validation
' collection.
Imports System.Linq
Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Access
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Validation
Imports CYSADEX.Productgroup.LabControl.Resources
Imports CYSADEX.Core

<Serializable()>
<Runtime.Serialization.DataContract()>
Public Class FumeCupboardData
    Inherits AbstractControlPanelData

    ''' <summary>
    ''' Matches the initializer of the serialized field below, so a new instance and the advertised
    ''' default agree.
    ''' </summary>
    Public Shadows Const DefaultDiversityControl As Boolean = False

    <DataMember()>
    Private _DiversityControl As Boolean = False

    <NonSerialized()>
    Private _Validations As ValidationCollection

#Region "Public Properties"

    Public Overloads Property DiversityControl As Boolean
        Get
            Return _DiversityControl
        End Get
        Set(ByVal value As Boolean)
            ' Returning early on an unchanged value keeps the object from being marked dirty when
            ' nothing changed.
            If (value = _DiversityControl) Then Return
            _DiversityControl = value
            SetDirty("DiversityControl")

        End Set

    End Property

    Public Overrides Property SupplyExtractAirType As SupplyExtractAirTypeData
        Get
            ' The getter ignores the backing data of the base class and the setter discards its
            ' value, so a fume cupboard always reports extract air.
            Return SupplyExtractAirTypeData.EXTRACT
        End Get
        Set(value As SupplyExtractAirTypeData)
            ' do nth.
        End Set
    End Property

    Public Overridable ReadOnly Property IsDiversityFactorInRange As Boolean
        Get
            ' The checks short-circuit: an INPUT room, a room without simultaneousness control or
            ' a cupboard without diversity control passes without any division. Otherwise the
            ' ratio must not exceed the room factor. For example, a minimum of 200 and a maximum
            ' of 800 give 0.25, which passes for a factor of 0.3 and fails for a factor of 0.2.
            If ControlTypeData.INPUT.Equals(_Room.ControlType) _
                    OrElse Not _Room.SimultaneousnessControl _
                    OrElse Not DiversityControl _
                    OrElse ContextualVolumeFlowMin / ContextualVolumeFlowMax <= _Room.Factor Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Property Background_Worker As System.ComponentModel.BackgroundWorker
        Set(ByVal value As System.ComponentModel.BackgroundWorker)
            _backgroundWorker = value
        End Set
        Get
            Return _backgroundWorker
        End Get
    End Property
#End Region ' Public Properties

#Region "Constructor"

    Public Sub New(room As RoomData, pressureControllerExists As Boolean)
        ' The fume cupboard context is passed for both context arguments of the base constructor.
        MyBase.New(room, NamedBaseData.Context.FumeCupboard, NamedBaseData.Context.FumeCupboard, pressureControllerExists)
    End Sub

#End Region

#Region "Protected Methods"

    Protected Overrides Function CreateValidations() As ValidationCollection
        ' Union merges the base validations with one extra error validation under the
        ' "VolumeflowsDoNotMatchDiversityFactor" key and drops duplicates. The lambda re-reads
        ' IsDiversityFactorInRange each time the validation is evaluated, so it tracks the current
        ' volume flows and room settings.
        Return New ValidationCollection(MyBase.CreateValidations().Validations.Union(
                                            New Validation() _
                                            {
                                                New Validation(Validation.ValidationType.Error,
                                                               New String() {"VolumeflowsDoNotMatchDiversityFactor"},
                                                               Function() IsDiversityFactorInRange,
                                                               False)
                                            }))
    End Function

    Protected Overrides Function getDeviceFunctionOption(ordercode As IOrderCode) As IOrderCodeOption
        ' Order codes from the generic adapter plug-in hold the device function in part 12, option
        ' 05. All other order codes hold it in part 05, option 01.
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then Return ordercode.GetPart("12").GetOption("05")
        Return ordercode.GetPart("05").GetOption("01")
    End Function

    Protected Overrides Function getSystemOption(ordercode As IOrderCode) As IOrderCodeOption
        ' The room system decides which option of part 04 is used: option 01 for EASYLAB and
        ' option 02 for any other system.
        If _Room.System.Equals(SystemData.EASYLAB) Then
            Return ordercode.GetPart("04").GetOption("01")
        End If
        Return ordercode.GetPart("04").GetOption("02")
    End Function

    Protected Overrides Function getDimensionOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("02").GetOption("01")
    End Function

    ''' <summary>
    ''' The volume flow getters all read part 08: options 19, 20 and 21 for the three control points
    ''' and options 01 and 02 for the minimum and maximum.
    ''' </summary>
    Protected Overrides Function getVolumeflow1Option(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("19")
    End Function

    Protected Overrides Function getVolumeflow2Option(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("20")
    End Function

    Protected Overrides Function getVolumeflow3Option(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("21")
    End Function

    Protected Overrides Function getVolumeflowMinOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflowMaxOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    Protected Overrides Function SyncOrdercode(propertyName As String, localOrderCode As IOrderCode, Optional suppressEvent As Boolean = False) As Boolean
        ' The base sync runs with events suppressed, so this method raises at most one OrderCode
        ' change itself after its own edits.
        Dim result As Boolean = MyBase.SyncOrdercode(propertyName, localOrderCode, True)
        Dim presentation As String = String.Empty
        Dim volumfactor As IOrderCodeOption
        ' The factor presentation comes from part 08, option 07 for the RN series and option 11
        ' otherwise. It stays Nothing if that option is missing.
        If localOrderCode.Serie = "RN" Then
            volumfactor = localOrderCode.GetPart("08").GetOption("07")
        Else
            volumfactor = localOrderCode.GetPart("08").GetOption("11")
        End If
        presentation = volumfactor?.CurrentPresentation

        If localOrderCode IsNot Nothing Then
            ' This edit goes to the instance's own OrderCode, not the local one, and is made on
            ' every sync with a non-null local code.
            OrderCode?.GetPart("10").GetOption("01").SetCurrent("yes")

            ' A volume flow is only rescaled when the device function changes. Each value is
            ' converted with GetVolumeFlowFactor and then rounded with Math.Round, which uses
            ' banker's rounding, so 412.5 becomes 412 and 413.5 becomes 414.
            If {"DeviceFunction"}.Contains(propertyName) AndAlso HasVariableVolumeFlow Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, VolumeflowMin, presentation).Value, 0)
                getVolumeflowMinOption(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If

            If {"DeviceFunction"}.Contains(propertyName) AndAlso HasVariableVolumeFlow Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, VolumeflowMax, presentation).Value, 0)
                getVolumeflowMaxOption(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If

            If {"DeviceFunction"}.Contains(propertyName) AndAlso IsTwoPointControl Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, Volumeflow1, presentation).Value, 0)
                getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If

            If {"DeviceFunction"}.Contains(propertyName) AndAlso IsTwoPointControl Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, Volumeflow2, presentation).Value, 0)
                getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If


            ' With three-point control, Volumeflow1, Volumeflow2 and Volumeflow3 are written to
            ' options 19, 20 and 21 in that order.
            If {"DeviceFunction"}.Contains(propertyName) AndAlso IsThreePointControl Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, Volumeflow1, presentation).Value, 0)
                getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If

            If {"DeviceFunction"}.Contains(propertyName) AndAlso IsThreePointControl Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, Volumeflow2, presentation).Value, 0)
                getVolumeflow2Option(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If

            If {"DeviceFunction"}.Contains(propertyName) AndAlso IsThreePointControl Then
                Dim factoredValue As Double = System.Math.Round(GetVolumeFlowFactor(localOrderCode, Volumeflow3, presentation).Value, 0)
                getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(factoredValue, True)
                result = True
            End If

        End If

        If suppressEvent = False Then
            ' The event is raised only if it is not suppressed, something changed, and the trigger
            ' was neither Nothing nor "OrderCode". This keeps a sync caused by an OrderCode change
            ' from announcing that change again.
            If result = True AndAlso Not (New String() {Nothing, "OrderCode"}.Contains(propertyName)) Then RaisePropertyChangedEvent("OrderCode")
        End If

        Return result
    End Function

    Protected Overrides Sub GetRangeValues(ByRef volumeFlowMin As Double, ByRef volumeFlowMMax As Double, ByRef volumeflowAccoustic As Double)
        ' Zero entries are dropped before the minimum is taken, so unused slots cannot pull it
        ' down. For example, {0, 150, 400} gives a minimum of 150 and a maximum of 400. If every
        ' entry is zero, the minimum falls back to 0.
        Dim nullFreeList As IEnumerable(Of Double) = VolumeflowRangeList.Where(Function(item As Double) item <> 0)
        volumeFlowMin = If(nullFreeList.IsEmpty, 0, nullFreeList.Min)
        ' Unlike the minimum, the acoustic value and the maximum are taken over the unfiltered
        ' lists.
        volumeflowAccoustic = VolumeflowAccousticList.Max()
        volumeFlowMMax = VolumeflowRangeList.Max()
    End Sub

    Public Overrides Sub recalculate()
        ' With complete shut-off, "VMLK-Lab-2014" is left out of the product types passed to the
        ' result grid. Otherwise all four types are recalculated.
        If CompleteShutOff Then
            recalculateResultgrid(New String() {"TVLK-Lab-2014", "TVRK-Lab-2014", "TVR-Lab-2014"})
        Else
            recalculateResultgrid(New String() {"TVLK-Lab-2014", "TVRK-Lab-2014", "TVR-Lab-2014", "VMLK-Lab-2014"})
        End If
    End Sub

#End Region ' Protected Methods

#Region "IDisposable Implementation"

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(FumeCupboardData).FullName)
    Private Shared ReadOnly LogType As String = "FumeCupboardData"

    ''' <summary>
    ''' This guard is separate from the base class's own flag, so each level tracks its own cleanup.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' Prüfen, ob bereits  aufgeräumt wurde
            If (myRessourcesDisposed = False) Then
                ' Prüfen, ob managed (geregelte) und nicht-managed aufgeräumt ist wird
                If (disposing) Then
                    ' Setzen der Variable, um zu verhindern, dass der Speicher noch einmal beseitigt wird
                    myRessourcesDisposed = True

                    ' Aufruf der Bereinigungsmethode für die managed verarbeiteten Ressourcen
                    MyBase.Dispose(True)
                    ' The flag is set before any cleanup, so a second call does nothing. Base
                    ' resources are released before the validation collection is disposed and
                    ' cleared.
                    If _Validations IsNot Nothing Then
                        _Validations.Dispose()
                    End If
                    _Validations = Nothing
                End If
            End If

        Catch ex As Exception
            ' Exceptions during disposal are logged and not rethrown, so Dispose never fails for
            ' the caller.
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
