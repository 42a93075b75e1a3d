' Wraps the RoomData held by a LabControlWizardData as a bindable model for the room panel. Most
' properties pass straight through to the room. Several switch between exhaust and supply fields
' depending on whether the control type is OUTPUT, and the Is… properties compute enabled or
' visible state, some of them clearing dependent room values as they are read. Changes from the
' wizard data and the room are re-raised under this class's own property names through
' PropertyChangedWrapper, which logs each name before raising PropertyChanged. Disposing the
' binding also disposes the wizard data and room it holds.
Imports System.ComponentModel
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl.Data.Enums
Imports CYSADEX.Productgroup.LabControl.Common.Constants
Imports CYSADEX.Productgroup.LabControl.Common.Extensions
Imports CYSADEX.Productgroup.LabControl.Common.Fields
Imports CommonServiceLocator
Imports CYSADEX.Core

Public Class RoomPanelDatabinding

    Implements INotifyPropertyChanged, IDisposable

    ''' <summary>
    ''' Raising the wrapper logs the property name and forwards it to PropertyChanged. Its add and
    ''' remove accessors store nothing, so listeners must subscribe to PropertyChanged itself.
    ''' </summary>
    Public Custom Event PropertyChangedWrapper As PropertyChangedEventHandler
        AddHandler(value As PropertyChangedEventHandler)
        End AddHandler
        RemoveHandler(value As PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(sender As Object, e As PropertyChangedEventArgs)
            Log.Info("EVENTINFO: {0}.{1}", Me.GetType().Name, e.PropertyName)
            RaiseEvent PropertyChanged(sender, e)
        End RaiseEvent
    End Event

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(RoomPanelDatabinding).FullName)
    Private Shared ReadOnly LogType As String = "RoomPanelDatabinding"
    Private _Identifier As Guid = Guid.NewGuid()

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to whatever wizard and room objects are
    ''' assigned here. Setting the fields to Nothing in Dispose detaches those handlers.
    ''' </summary>
    Private WithEvents _WizardData As LabControlWizardData
    Private WithEvents _RoomData As RoomData

    ''' <summary>
    ''' Armed when PlannedExhaust is written as NaN. It turns the next PlannedExhaust write into a
    ''' no-op; see that setter.
    ''' </summary>
    Private _PlannedExhaustHasBeenResetted As Boolean = False

    Public Property ShortDescription As String
        Get
            Return _RoomData.ShortDescription
        End Get
        Set(value As String)
            _RoomData.ShortDescription = value
        End Set
    End Property

    Public Property LongDescription As String
        Get
            Return _RoomData.LongDescription
        End Get
        Set(value As String)
            _RoomData.LongDescription = value
        End Set
    End Property

    Public Property CurrentSystem As SystemData
        Get
            Return _RoomData.System
        End Get
        Set(value As SystemData)
            _RoomData.System = value
        End Set
    End Property


    Public Property CurrentControlType As ControlTypeData
        Get
            Return _RoomData.ControlType
        End Get
        Set(value As ControlTypeData)
            ' Values are carried across only on a real change of control type. Switching to OUTPUT
            ' copies StandbySupply and EmergeSupply into the exhaust fields; any other type copies
            ' the exhaust fields into supply. For example, a StandbySupply of 120 becomes a
            ' StandbyExhaust of 120 and is still shown by StandbyExhaustSupply after the switch.
            If (value Is Nothing AndAlso _RoomData.ControlType IsNot Nothing) OrElse (value IsNot Nothing AndAlso Not value.Equals(_RoomData.ControlType)) Then
                If ControlTypeData.OUTPUT.Equals(value) Then
                    _RoomData.StandbyExhaust = _RoomData.StandbySupply
                    _RoomData.EmergeExhaust = _RoomData.EmergeSupply

                Else
                    _RoomData.StandbySupply = _RoomData.StandbyExhaust
                    _RoomData.EmergeSupply = _RoomData.EmergeExhaust
                End If
                ' The type is written after the copy, so anything handled in OnRoomDataChanged for
                ' ControlType already sees the carried-over values.
                _RoomData.ControlType = value
            End If
        End Set
    End Property

    Public Property RoomHeight As Double
        Get
            Return _RoomData.RoomHeight
        End Get
        Set(value As Double)
            _RoomData.RoomHeight = value
        End Set
    End Property

    Public Property RoomSize As Double
        Get
            Return _RoomData.RoomSize
        End Get
        Set(value As Double)
            _RoomData.RoomSize = value
        End Set
    End Property

    Public ReadOnly Property PlannedExhaustSupplyText As String

        Get
            ' The translator is resolved from the service locator on every read. The non-OUTPUT
            ' label gets a red asterisk appended as inline color markup.
            Dim translator As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), translator.Translate("PlannedExhaust"), translator.Translate("Supply air from design stage") & "<color=255,0,0>*")
        End Get

    End Property


    ''' <summary>
    ''' One field on the panel serves both modes: OUTPUT maps to PlannedExhaust and every other
    ''' control type to PlannedSupply.
    ''' </summary>
    Public Property PlannedExhaustSupply As Double

        Get
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), PlannedExhaust, PlannedSupply)
        End Get

        Set(value As Double)
            If _RoomData.ControlType.Equals(ControlTypeData.OUTPUT) Then
                PlannedExhaust = value
            Else
                PlannedSupply = value
            End If
        End Set
    End Property

    Protected Property PlannedSupply As Double
        Get
            Return _RoomData.PlannedSupply
        End Get
        Set(value As Double)
            _RoomData.PlannedSupply = value
        End Set
    End Property

    Protected Property PlannedExhaust As Double
        Get
            ' NaN means no planned exhaust is stored, so the DinExhaust value computed from the
            ' room size is returned instead. For example, a RoomSize of 36 gives 250.
            If Double.IsNaN(_RoomData.PlannedExhaust) Then
                _RoomData.PlannedSupply = DinExhaust
                Return DinExhaust
            Else
                Return _RoomData.PlannedExhaust
            End If
        End Get
        Set(value As Double)
            ' After a NaN reset, the next write is swallowed once. Writing NaN stores it, arms the
            ' flag and raises PlannedExhaustSupply. The following write, whatever its value, only
            ' clears the flag, so a value written back after that refresh, such as the DinExhaust
            ' fallback shown by the getter, is not stored.
            If _PlannedExhaustHasBeenResetted Then
                _PlannedExhaustHasBeenResetted = False
                Return
            End If

            _RoomData.PlannedExhaust = value
            If Double.IsNaN(value) Then
                _PlannedExhaustHasBeenResetted = True
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(PlannedExhaustSupply)))
            End If
        End Set
    End Property

    Public Property Overflow As Double
        Get
            Return _RoomData.Overflow
        End Get
        Set(value As Double)
            _RoomData.Overflow = value
        End Set
    End Property

    Public Property MinimumRoomExhaust As Double
        Get
            Return _RoomData.MinimumRoomExhaust
        End Get
        Set(value As Double)
            _RoomData.MinimumRoomExhaust = value
        End Set
    End Property

    Public ReadOnly Property UserCommentText As String
        Get
            ' Returns a fixed name string without translating it, unlike PlannedExhaustSupplyText.
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), "DinDeviationComment", "Note")
        End Get
    End Property

    Public Property UserComment As String
        Get
            ' DinDeviationComment and Note are separate fields, so changing the control type shows
            ' the other comment; the text is not copied across.
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), _RoomData.DinDeviationComment, _RoomData.Note)
        End Get
        Set(value As String)
            If _RoomData.ControlType.Equals(ControlTypeData.OUTPUT) Then
                _RoomData.DinDeviationComment = value
            Else
                _RoomData.Note = value
            End If
        End Set
    End Property

    Public Property SimultaneousnessControl As Boolean
        Get
            Return _RoomData.SimultaneousnessControl
        End Get
        Set(value As Boolean)
            _RoomData.SimultaneousnessControl = value
        End Set
    End Property

    Public Property ExhaustBalanceOptimization As Boolean
        Get
            Return _RoomData.ExhaustBalanceOptimization
        End Get
        Set(value As Boolean)
            _RoomData.ExhaustBalanceOptimization = value
        End Set
    End Property

    Public Property DisplayEmerge As Boolean
        Get
            Return _RoomData.DisplayEmerge
        End Get
        Set(value As Boolean)
            _RoomData.DisplayEmerge = value
        End Set
    End Property

    Public Property RoomPressureControl As Boolean
        Get
            Return _RoomData.RoomPressureControl
        End Get
        Set(value As Boolean)
            _RoomData.RoomPressureControl = value
        End Set
    End Property

    Public Property DisplayStandby As Boolean
        Get
            Return _RoomData.DisplayStandby
        End Get
        Set(value As Boolean)
            _RoomData.DisplayStandby = value
        End Set
    End Property

    Public Property RoomPressure As Double
        Get
            Return _RoomData.RoomPressure
        End Get
        Set(value As Double)
            _RoomData.RoomPressure = value
        End Set
    End Property


    Public ReadOnly Property StandbyExhaustSupplyText As String
        Get
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), "StandbyExhaust", "Reducedtotalsupplyair")
        End Get
    End Property

    Public Property StandbyExhaustSupply As Double
        Get
            ' StandbyExhaustSupply and EmergeExhaustSupply follow the same OUTPUT switch. Their
            ' values stay aligned across a type change only because CurrentControlType copies them
            ' before switching.
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), _RoomData.StandbyExhaust, _RoomData.StandbySupply)
        End Get
        Set(value As Double)
            If _RoomData.ControlType.Equals(ControlTypeData.OUTPUT) Then
                _RoomData.StandbyExhaust = value
            Else
                _RoomData.StandbySupply = value
            End If
        End Set
    End Property


    Public ReadOnly Property EmergeExhaustSupplyText As String
        Get
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), "EmergeExhaust", "Increasedtotalsupplyair")
        End Get
    End Property


    Public Property EmergeExhaustSupply As Double
        Get
            Return If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), _RoomData.EmergeExhaust, _RoomData.EmergeSupply)
        End Get
        Set(value As Double)
            If _RoomData.ControlType.Equals(ControlTypeData.OUTPUT) Then
                _RoomData.EmergeExhaust = value
            Else
                _RoomData.EmergeSupply = value
            End If
        End Set
    End Property

    Public Property Factor As Double
        Get
            ' The room stores a fraction and the panel shows a percentage. A stored 0.15 reads as
            ' 15, and writing 20 stores 0.2.
            Return _RoomData.Factor * 100
        End Get
        Set(value As Double)
            _RoomData.Factor = value / 100
        End Set
    End Property

    Public Property AllowedTotalExhaust As Double
        Get
            Return _RoomData.AllowedTotalExhaust
        End Get
        Set(value As Double)
            _RoomData.AllowedTotalExhaust = value
        End Set
    End Property

    Public Property VolumeFlowShear As Double
        Get
            Return _RoomData.VolumeFlowShear
        End Get
        Set(value As Double)
            _RoomData.VolumeFlowShear = value
        End Set
    End Property

    Public ReadOnly Property DinExhaust As Double
        Get
            ' The value is recomputed on every read: RoomSize × 25 / 3.6, so 36 gives 900 / 3.6 =
            ' 250. A RoomSize change re-raises it through OnRoomDataChanged.
            Return _RoomData.RoomSize * 25 / 3.6
        End Get
    End Property

    Public ReadOnly Property IsDinExhaustVisible As Boolean
        Get
            Return _RoomData.ControlType.Equals(ControlTypeData.OUTPUT)
        End Get
    End Property

    Public ReadOnly Property IsSystemsEnabled As Boolean
        Get
            ' The system can be changed only while the wizard holds no devices at all.
            Return _WizardData.AllDevicesCount = 0
        End Get
    End Property

    Public ReadOnly Property IsControlTypesEnabled As Boolean

        Get
            ' The control type is locked as soon as any room-control input or output device
            ' exists.
            Return _WizardData.RoomControlOutputDevices.Count = 0 AndAlso _WizardData.RoomControlInputDevices.Count = 0
        End Get

    End Property

    Public ReadOnly Property IsDisplayEmergeEnabled As Boolean
        Get
            ' Enabled unless simultaneousness control is on for a type other than INPUT. Reading
            ' this while disabled also clears DisplayEmerge. For example, with
            ' SimultaneousnessControl True and OUTPUT, DisplayEmerge is forced to False.
            Dim enabled = Not _RoomData.SimultaneousnessControl OrElse ControlTypeData.INPUT.Equals(_RoomData.ControlType)
            If Not enabled Then
                _RoomData.DisplayEmerge = False
            End If

            Return enabled
        End Get
    End Property

    Public ReadOnly Property IsExhaustBalanceOptimizationVisible As Boolean
        Get
            Return _RoomData.System.Equals(SystemData.EASYLAB) AndAlso _RoomData.ControlType.Equals(ControlTypeData.OUTPUT)
        End Get
    End Property

    Public ReadOnly Property IsExhaustBalanceOptimizationEnabled As Boolean
        Get
            ' Pairs with IsMinimumRoomExhaustEnabled, which writes NaN here while optimization is
            ' on. Optimization can therefore be toggled only while no minimum room exhaust is set.
            Return Double.IsNaN(_RoomData.MinimumRoomExhaust)
        End Get

    End Property

    Public ReadOnly Property IsSimultaneousnessControlVisible As Boolean
        Get
            Return _RoomData.ControlType.Equals(ControlTypeData.OUTPUT)
        End Get
    End Property

    Public ReadOnly Property IsSimultaneousnessControlEnabled As Boolean
        Get
            ' The counterpart to IsDisplayEmergeEnabled. While DisplayEmerge is on, reading this
            ' clears SimultaneousnessControl, so these getters keep the two options from both
            ' staying on.
            Dim enabled = Not _RoomData.DisplayEmerge
            If Not enabled Then
                _RoomData.SimultaneousnessControl = False
            End If
            Return enabled
        End Get

    End Property

    Public ReadOnly Property IsAllowedTotalExhaustVisible As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsVolumeFlowShearVisible As LayoutVisibility
        Get
            Return LayoutVisibility.Always
        End Get
    End Property

    Public ReadOnly Property IsRoomPressureEnabled As Boolean
        Get
            ' Reading this with pressure control off resets RoomPressure to 0.
            Dim enabled = _RoomData.RoomPressureControl
            If Not enabled Then
                _RoomData.RoomPressure = 0.0
            End If
            Return enabled
        End Get

    End Property

    Public ReadOnly Property IsStandbyExhaustSupplyEnabled As Boolean
        Get
            Dim enabled = _RoomData.DisplayStandby
            If Not enabled Then
                ' The zero is written through StandbyExhaustSupply, so the field for the current
                ' mode (exhaust for OUTPUT, supply otherwise) is the one cleared.
                Me.StandbyExhaustSupply = If(_RoomData.ControlType.Equals(ControlTypeData.OUTPUT), 0.0, 0.0)
            End If
            Return enabled
        End Get

    End Property

    Public ReadOnly Property IsEmergeExhaustEnabled As Boolean
        Get
            Dim enabled = _RoomData.DisplayEmerge
            If Not enabled Then
                ' Only EmergeExhaust is written here, whatever the control type.
                _RoomData.EmergeExhaust = 0.0
            End If
            Return enabled
        End Get


    End Property

    Public ReadOnly Property IsFactorEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsFactorVisible As Boolean

        Get
            Return _RoomData.ControlType.Equals(ControlTypeData.OUTPUT)
        End Get

    End Property

    Public ReadOnly Property IsMinimumRoomExhaustEnabled As Boolean
        Get
            Dim enabled = Not _RoomData.ExhaustBalanceOptimization
            If Not enabled Then
                ' NaN is the "not set" marker read by IsExhaustBalanceOptimizationEnabled.
                ' Clearing the value here keeps optimization enabled and keeps the minimum field
                ' locked.
                _RoomData.MinimumRoomExhaust = Double.NaN
            End If
            Return enabled
        End Get
    End Property

    Public ReadOnly Property IsMinimumRoomExhaustVisible As Boolean
        Get
            Return _RoomData.ControlType.Equals(ControlTypeData.OUTPUT)
        End Get
    End Property

    Public Sub New(wizard As LabControlWizardData)
        ' The room reference is captured once. If wizard.Room is later replaced, this binding
        ' keeps working on the old room and keeps listening to it.
        _WizardData = wizard
        _RoomData = wizard.Room
    End Sub

    Private Sub OnWizardDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _WizardData.PropertyChanged
        Select Case e.PropertyName
            ' The matched name is a literal string. Only this change re-announces the two
            ' device-count-dependent enable flags.
            Case "SelectedPanel"
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsSystemsEnabled)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsControlTypesEnabled)))
        End Select
    End Sub

    ''' <summary>
    ''' Maps each changed room property to the binding properties whose value, label, enabled or
    ''' visible state depends on it. When a UI re-reads some of those Is… getters, they may write
    ''' back to the room and trigger further notifications.
    ''' </summary>
    Private Sub OnRoomDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _RoomData.PropertyChanged
        Select Case e.PropertyName
            Case NameOf(_RoomData.SimultaneousnessControl)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsDisplayEmergeEnabled)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("IsDisplayStandbyEnabled"))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsAllowedTotalExhaustVisible)))
            Case NameOf(_RoomData.Factor)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(Factor)))
            Case NameOf(_RoomData.System)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsExhaustBalanceOptimizationVisible)))
            ' A control-type change can flip every OUTPUT-dependent label and visibility, so all
            ' of them are re-announced together.
            Case NameOf(_RoomData.ControlType)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsDisplayEmergeEnabled)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsVolumeFlowShearVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsMinimumRoomExhaustVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsDinExhaustVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsSimultaneousnessControlVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsExhaustBalanceOptimizationVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsFactorVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsAllowedTotalExhaustVisible)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(PlannedExhaustSupplyText)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(UserCommentText)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("StandbyCommentText"))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(EmergeExhaustSupplyText)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(StandbyExhaustSupplyText)))
            Case NameOf(_RoomData.MinimumRoomExhaust)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsExhaustBalanceOptimizationEnabled)))
            ' The standby enable flag is re-announced so that its getter runs again and zeroes the
            ' standby value once display is switched off.
            Case NameOf(_RoomData.DisplayStandby)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("IsStandbyExhaustSupplyEnabled"))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("StandbyExhaust"))
            Case NameOf(_RoomData.DisplayEmerge)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsSimultaneousnessControlEnabled)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsEmergeExhaustEnabled)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("EmergeExhaust"))
            Case NameOf(_RoomData.RoomSize)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(DinExhaust)))
            Case NameOf(_RoomData.RoomPressureControl)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsRoomPressureEnabled)))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(RoomPressure)))
            Case NameOf(_RoomData.ShortDescription)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(ShortDescription)))
            Case NameOf(_RoomData.ExhaustBalanceOptimization)
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(NameOf(IsMinimumRoomExhaustEnabled)))
        End Select
    End Sub
#Region " Destructor IDisposable Support (dispose damage ressources)"
    Private myRessourcesDisposed As Boolean = False
    ''' <summary>
    ''' The wrapper is suppressed from finalization because all cleanup happens in the Boolean
    ''' overload.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overloads Sub Dispose(disposing As Boolean)
        Try
            ' The flag is set before disposing anything, so a repeated or re-entrant call does
            ' nothing. Exceptions are logged and not rethrown.
            If Not Me.myRessourcesDisposed Then
                If disposing Then

                    ' remove all references from unmanaged ressources and local variables
                    Me.myRessourcesDisposed = True


                    ' The binding disposes both the wizard data and the room passed to its
                    ' constructor. Callers therefore must not use that LabControlWizardData after
                    ' disposing the binding.
                    If _WizardData IsNot Nothing Then
                        _WizardData.Dispose()
                    End If
                    If _RoomData IsNot Nothing Then
                        _RoomData.Dispose()
                    End If

                    _WizardData = Nothing
                    _RoomData = Nothing

                End If
            Else
                'already disposed - nothing to do here
            End If

        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
