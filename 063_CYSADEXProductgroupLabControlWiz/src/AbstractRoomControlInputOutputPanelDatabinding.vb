''' <summary>
''' Shared binding layer for room supply and extract air controllers, parameterised by the input or
''' output data type; subclasses supply the Devices collection that the share limits and Activate
''' walk. Reads and writes go to the current item, with NaN or default values and ignored writes
''' when no item is selected. Volume flows are shown read-only: every Is...Enabled flag here returns
''' False, and slots 1 and 2 are presented in ascending order. Room, item and wizard change events
''' are translated into notifications for the derived visibility flags and lists.
''' </summary>
Public MustInherit Class AbstractRoomControlInputOutputPanelDatabinding(Of T As AbstractRoomControlInputOutputData)

    Inherits AbstractControlPanelPanelDatabinding(Of T)

    ''' <summary>
    ''' The max-value properties add the current item's share back and then subtract every device's
    ''' share, which cancels out only when the current item is one of these devices.
    ''' </summary>
    Friend MustOverride ReadOnly Property Devices As IEnumerable(Of T)

    Public Overrides Property AdditionalFunction As AdditionalFunctionData
        Get
            Dim context As NamedBaseData.Context
            ' Maps the generic argument to a context by exact type: T = RoomControlInputData gives
            ' RoomControlInput, RoomControlOutputData gives RoomControlOutput, and any other type
            ' gives Unknown; the context is used only for the default below.
            If GetType(RoomControlInputData).IsEquivalentTo(GetType(T)) Then
                context = NamedBaseData.Context.RoomControlInput
            ElseIf GetType(RoomControlOutputData).IsEquivalentTo(GetType(T)) Then
                context = NamedBaseData.Context.RoomControlOutput
            Else
                context = NamedBaseData.Context.Unknown
            End If

            ' A selected item's own additional function wins; otherwise the default is built from
            ' the room's system and control type, the wizard's RmfExists and
            ' FumeCupboardWithFHExists flags, and the context chosen above.
            Return If(_CurrentSupplyExtractAirItem Is Nothing,
                  AdditionalFunctionData.DefaultValue(_RoomData.System, _RoomData.ControlType, _WizardData.RmfExists, 
                  _WizardData.FumeCupboardWithFHExists, context),
                  _CurrentSupplyExtractAirItem.AdditionalFunction)
        End Get
        Set(ByVal value As AdditionalFunctionData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.AdditionalFunction = value
            End If
        End Set
    End Property

#Region "Member Methods"

#Region "Air Supply Extract Part"

    ''' <summary>
    ''' Gets or sets the Air Supply Extract Part for a device.
    ''' </summary>
    ''' <value>
    ''' The Air Supply Extract Part for a device.
    ''' </value>
    Public Overrides Property AirSupplyExtractPart As Double
        Get
            ' The item is cast to the input/output base type to reach the share; NaN stands for no
            ' selection, as with the other numeric pass-throughs.
            If _CurrentSupplyExtractAirItem Is Nothing Then
                Return Double.NaN
            Else
                Return CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPart
            End If
        End Get
        Set(value As Double)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPart = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Air Supply Extract Part vinc for a device.
    ''' </summary>
    ''' <value>
    ''' The Air Supply Extract Part vinc for a device.
    ''' </value>
    Public Overrides Property AirSupplyExtractPartVInc As Double
        Get
            If _CurrentSupplyExtractAirItem Is Nothing Then
                Return Double.NaN
            Else
                Return CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPartVInc
            End If
        End Get
        Set(value As Double)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPartVInc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Air Supply Extract Part vred for a device.
    ''' </summary>
    ''' <value>
    ''' The Air Supply Extract Part vred for a device.
    ''' </value>
    Public Overrides Property AirSupplyExtractPartVRed As Double
        Get
            If _CurrentSupplyExtractAirItem Is Nothing Then
                Return Double.NaN
            Else
                Return CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPartVRed
            End If
        End Get
        Set(value As Double)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPartVRed = value
            End If
        End Set
    End Property

    Public Overrides Property Volumeflow1 As Double
        Get
            ' Returns the smaller of the two base flows, so slot 1 always shows the lower value:
            ' with base values 300 and 200 this getter gives 200 while Volumeflow2 gives 300. A
            ' comparison with NaN is False, so a NaN base value comes back as is. The setter
            ' writes the base slot unchanged, so a value read back after a write may be the other
            ' slot's.
            Return If(MyBase.Volumeflow1 > MyBase.Volumeflow2, MyBase.Volumeflow2, MyBase.Volumeflow1)
        End Get
        Set(value As Double)
            MyBase.Volumeflow1 = value
        End Set
    End Property

    Public Overrides Property Volumeflow2 As Double
        Get
            ' Mirror of Volumeflow1: returns the larger of the two base flows.
            Return If(MyBase.Volumeflow2 < MyBase.Volumeflow1, MyBase.Volumeflow1, MyBase.Volumeflow2)
        End Get
        Set(value As Double)
            MyBase.Volumeflow2 = value
        End Set
    End Property

#End Region

#End Region

#Region "DatabindingVisibility"

    ''' <summary>
    ''' Column and field visibility for standby and emergency flows follows the room's display
    ''' flags; OnRoomDataChanged re-announces both pairs when those flags change.
    ''' </summary>
    Public Overrides ReadOnly Property IsVolumeFlowStandbyColumnVisible As Boolean
        Get
            Return _RoomData.DisplayStandby 
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeFlowEmergeColumnVisible As Boolean
        Get
            Return _RoomData.DisplayEmerge
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflow2Visible As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflow3Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowEmergeVisible As Boolean
        Get
            Return _RoomData.DisplayEmerge
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowStandbyVisible As Boolean
        Get
            Return _RoomData.DisplayStandby
        End Get
    End Property

    Public Overrides ReadOnly Property IsAdditionalFunctionsVisible As Boolean
        Get
            ' Additional functions are offered only for the one SystemData value compared here.
            Return _RoomData.System.Equals(SystemData.EASYLAB)
        End Get
    End Property

    Public Overrides ReadOnly Property IsControlPanelsVisible As Boolean
        Get
            ' AdditionalFunction is read through the property above, so with no item selected its
            ' default decides the result; because of this dependency, an AdditionalFunction change
            ' on the item re-announces this flag.
            Return _RoomData.System.Equals(SystemData.EASYLAB) AndAlso (AdditionalFunction.HasRmfFunction() OrElse AdditionalFunction.IsTAMSelected())
        End Get
    End Property

    ''' <summary>
    ''' ALWAYS and NEVER mark fields with a fixed state, while SOMETIMES is used for the fields
    ''' whose Boolean flag depends on room data or on the additional function.
    ''' </summary>
    Public Overrides ReadOnly Property AirSupplyExtractPartVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property AirSupplyExtractTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overrides ReadOnly Property Volumeflow2Visibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property Volumeflow3Visibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowEmergeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowStandbyVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeFlowOverviewVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property AdditionalFunctionsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property ControlPanelsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    ''' <summary>
    ''' Every volume flow, including standby and emergency, is disabled for editing on these panels.
    ''' </summary>
    Public Overrides ReadOnly Property IsVolumeflow1Enabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflow2Enabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflow3Enabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowStandbyEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowEmergeEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameGroupText As String
        Get
            Return "ControllerNameGroup"
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property KeepUnselectableOrdercode As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowRangeList() As Double()
        Get
            ' Volumeflow1 and Volumeflow2 go through the ordered getters above, so the list starts
            ' lower then higher; Volumeflow3 is read from the base.
            Dim list As List(Of Double) = New List(Of Double)(New Double() {Volumeflow1, Volumeflow2, Volumeflow3})
            ' Standby and emergency flows join the list only when the room displays them; for
            ' example, flows 200, 300 and NaN with standby shown at 100 give 200, 300, NaN, 100
            ' before removeNaN is applied.
            If _RoomData.DisplayStandby Then
                list.Add(VolumeflowStandby)
            End If
            If _RoomData.DisplayEmerge Then
                list.Add(VolumeflowEmerge)
            End If
            Return removeNaN(list.ToArray())
        End Get
    End Property

    ''' <summary>
    ''' Upper limit for the current item's share, in percent. It starts at 100, adds the item's own
    ''' share when an item is selected and Devices is non-empty, then subtracts every device's
    ''' share. With devices at 30 and 50 and the 30 device selected, the result is 100 + 30 - 30 -
    ''' 50 = 50, the headroom left by the others. Without a selection it is 100 minus all shares;
    ''' with no devices it is 100.
    ''' </summary>
    Public Overrides ReadOnly Property AirSupplyExtractPartMaxValue As Double
        Get
            ' set max value to 100 percent
            Dim maxValue As Double = 100

            ' add current value to max value
            If Not _CurrentSupplyExtractAirItem Is Nothing AndAlso Devices.Count > 0 Then
                maxValue += CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPart
            End If

            ' remove devices value from max values 
            For Each device As T In Devices()
                maxValue -= device.AirSupplyExtractPart
            Next

            Return maxValue
        End Get
    End Property

    ''' <summary>
    ''' Same headroom rule as AirSupplyExtractPartMaxValue, applied to AirSupplyExtractPartVRed.
    ''' </summary>
    Public Overrides ReadOnly Property AirSupplyExtractPartVredMaxValue As Double
        Get
            ' set max value to 100 percent
            Dim maxValue As Double = 100

            ' add current value to max value
            If Not _CurrentSupplyExtractAirItem Is Nothing AndAlso Devices.Count > 0 Then
                maxValue += CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPartVRed
            End If

            ' remove devices value from max values 
            For Each device As T In Devices()
                maxValue -= device.AirSupplyExtractPartVRed
            Next
            Return maxValue
        End Get
    End Property

    ''' <summary>
    ''' Same headroom rule as AirSupplyExtractPartMaxValue, applied to AirSupplyExtractPartVInc.
    ''' </summary>
    Public Overrides ReadOnly Property AirSupplyExtractPartVIncMaxValue As Double
        Get
            ' set max value to 100 percent
            Dim maxValue As Double = 100

            ' add current value to max value
            If Not _CurrentSupplyExtractAirItem Is Nothing AndAlso Devices.Count > 0 Then
                maxValue += CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPartVInc
            End If

            ' remove devices value from max values 
            For Each device As T In Devices()
                maxValue -= device.AirSupplyExtractPartVInc
            Next

            Return maxValue
        End Get
    End Property

    Private ReadOnly Property CurrentAirSupplyExtractPart As Double
        Get
            If Not _CurrentSupplyExtractAirItem Is Nothing AndAlso Devices.Count <> 0 Then
                Return CType(_CurrentSupplyExtractAirItem, AbstractRoomControlInputOutputData).AirSupplyExtractPart
            Else
                Return 0
            End If
        End Get
    End Property
#Region "Constructors"

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

#End Region

#Region "OnXXXData Changed"

    ''' <summary>
    ''' The base handler runs first; each case then re-announces the bindings that this layer ties
    ''' to the changed item property.
    ''' </summary>
    Protected Overrides Sub OnSupplyExtractAirDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnSupplyExtractAirDataChanged(sender, e)
        Select Case e.PropertyName
            Case "AirSupplyExtractPart"
                RaisePropertyChangedEvent("IsNewFumeCupboardEnabled")
                RaisePropertyChangedEvent("IsCopyFumeCupboardEnabled")
                RaisePropertyChangedEvent("Name")
            ' IsControlPanelsVisible reads AdditionalFunction, so it has to be re-announced when
            ' the function changes.
            Case "AdditionalFunction"
                RaisePropertyChangedEvent("IsControlPanelsVisible")
                RaisePropertyChangedEvent("AdditionalFunctions")
            Case "Quantity"
                RaisePropertyChangedEvent("AdditionalFunctions")
        End Select
    End Sub

    Protected Overrides Sub OnRoomDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnRoomDataChanged(sender, e)
        Select Case e.PropertyName
            ' These flags read _RoomData.System, so a system change refreshes them here, while the
            ' option lists tied to the system are refreshed by
            ' AbstractSystemRelevantPanelDatabinding.
            Case "System"
                RaisePropertyChangedEvent("IsAdditionalFunctionsVisible")
                RaisePropertyChangedEvent("IsControlPanelsVisible")
            Case "DisplayEmerge"
                RaisePropertyChangedEvent("IsVolumeFlowEmergeColumnVisible")
                RaisePropertyChangedEvent("IsVolumeflowEmergeVisible")
            Case "DisplayStandby"
                RaisePropertyChangedEvent("IsVolumeFlowStandbyColumnVisible")
                RaisePropertyChangedEvent("IsVolumeflowStandbyVisible")
        End Select
    End Sub

    Protected Overrides Sub OnWizardChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnWizardChanged(sender, e)
        Select Case e.PropertyName
            ' The wizard's overview properties are re-raised under the same names, so bindings
            ' against this object see the change.
            Case "RoomBalanceOverview"
                RaisePropertyChangedEvent(e.PropertyName)
            Case "RoomBalanceOverviewGuiOnly"
                RaisePropertyChangedEvent(e.PropertyName)
        End Select
    End Sub

#End Region

#Region "ISupplyExtractAirPanelDatabinding"

    ''' <summary>
    ''' Walks every device before refreshing the two option lists; with no devices, only the two
    ''' notifications are raised.
    ''' </summary>
    Public Overrides Sub Activate()
        For Each device As T In Devices
            device.SyncExternalOrdercode()
        Next
        RaisePropertyChangedEvent("AdditionalFunctions")
        RaisePropertyChangedEvent("ControlPanels")
    End Sub

#End Region

End Class
