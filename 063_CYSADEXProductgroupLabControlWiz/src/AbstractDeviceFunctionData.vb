' Holds a room's device function and control panel adapter, marks the model dirty when either
' changes, and writes the device function into an order code. The constructor seeds both values
' from defaults built from the room's system, control type and pressure control. SyncOrdercode
' lets the base class sync first, then sets a fixed option and picks one branch from the device
' function, writing its signature key or controller type into options found by the private lookup
' helpers. Those helpers read part 12 for generic-adapter codes and part 05 otherwise, while the
' selection option exists only for generic adapters. Derived classes supply the option used when
' no branch applies, and Dispose releases the device function once.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' Abstract Base Class for DataModels that hold a device function and a control panel adapter.
''' </summary>
<Serializable(), DataContract()>
Public MustInherit Class AbstractDeviceFunctionData : Inherits AbstractSystemRelevantData

#Region " Private Class Members "

    ''' <summary>
    ''' Only used by Dispose, to record exceptions that are caught there and not rethrown.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractDeviceFunctionData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractDeviceFunctionData"

    ''' <summary>
    ''' Serialized through the data contract, and stays Nothing until the constructor assigns a
    ''' default.
    ''' </summary>
    <DataMember()>
    Private _DeviceFunction As DeviceFunctionData = Nothing
    <DataMember()>
    Private _ControlPanelAdapter As ControlPanelAdapterData = Nothing

    Private _DeviceFunctionChanged As Boolean = False
    ''' <summary>
    ''' Set on the first manual Dispose so that later calls do nothing.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

#End Region

#Region " Public Properties "

    Public Property DeviceFunction As DeviceFunctionData
        Get
            Return _DeviceFunction
        End Get
        Set(ByVal value As DeviceFunctionData)
            ' Assigns and marks dirty only on a real change: Nothing to Nothing is skipped, and a
            ' non-null value is compared with Equals, so assigning an equal function twice marks
            ' dirty once.
            If (value Is Nothing AndAlso _DeviceFunction IsNot Nothing) _
                 OrElse (value IsNot Nothing AndAlso Not value.Equals(_DeviceFunction)) Then
                _DeviceFunction = value
                SetDirty(NameOf(DeviceFunction))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same change test on the same field but never calls SetDirty, so the model is not
    ''' flagged as changed.
    ''' </summary>
    Public Property DeviceFunctionNoDirty As DeviceFunctionData
        Get
            Return _DeviceFunction
        End Get
        Set(ByVal value As DeviceFunctionData)
            If (value Is Nothing AndAlso _DeviceFunction IsNot Nothing) _
                 OrElse (value IsNot Nothing AndAlso Not value.Equals(_DeviceFunction)) Then
                _DeviceFunction = value
            End If
        End Set
    End Property

    Public Property ControlPanelAdapter As ControlPanelAdapterData
        Get
            Return _ControlPanelAdapter
        End Get
        Set(ByVal value As ControlPanelAdapterData)
            If (value Is Nothing AndAlso _ControlPanelAdapter IsNot Nothing) _
                 OrElse (value IsNot Nothing AndAlso Not value.Equals(_ControlPanelAdapter)) Then
                _ControlPanelAdapter = value
                SetDirty(NameOf(ControlPanelAdapter))
            End If
        End Set
    End Property

    ''' <summary>
    ''' This and the three flags below ask the device function directly, so they need DeviceFunction
    ''' to be set.
    ''' </summary>
    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return DeviceFunction.HasConstantVolumeFlow()
        End Get
    End Property

    Public Overrides ReadOnly Property HasVariableVolumeFlow As Boolean
        Get
            Return DeviceFunction.HasVariableVolumeFlow()
        End Get
    End Property

    Public Overrides ReadOnly Property IsThreePointControl As Boolean
        Get
            Return DeviceFunction.IsThreePointControl()
        End Get
    End Property

    Public Overrides ReadOnly Property IsTwoPointControl As Boolean
        Get
            Return DeviceFunction.IsTwoPointControl()
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(room As RoomData, context As NamedBaseData.Context, pressureControllerExists As Boolean)
        MyBase.New(room)

        ' The defaults read _Room, so the base constructor must run first; assigning through the
        ' properties also marks both values dirty.
        DeviceFunction = DeviceFunctionData.DefaultValue(_Room.System, _Room.ControlType, context, _Room.RoomPressureControl, pressureControllerExists)

        ControlPanelAdapter = ControlPanelAdapterData.DefaultValue(_Room.System)
    End Sub

#End Region

#Region " Public Methods "

    Protected Overrides Function SyncOrdercode(propertyName As String, localOrderCode As IOrderCode, Optional suppressEvent As Boolean = False) As Boolean
        ' The base sync runs with its event suppressed, so this method raises at most one
        ' OrderCode event itself.
        Dim pisUpdated As Boolean = MyBase.SyncOrdercode(propertyName, localOrderCode, True)

        ' Generic-adapter codes whose series begins with "<" get only the base sync, with no fixed
        ' option and no device function options.
        If (localOrderCode.PlugInName = "GENERIC_ADAPTER" AndAlso localOrderCode.Serie.StartsWith("<")) Then
            Return pisUpdated
        End If

        ' Set on every code that passes the check above, whatever property triggered the sync.
        localOrderCode.GetPart("10").GetOption("01").SetCurrent("yes")

        ' The device function is written only for a full sync (Nothing or "OrderCode") or a
        ' DeviceFunction change; a ControlPanelAdapter change skips this block.
        If ({Nothing, "OrderCode", NameOf(DeviceFunction)}.Contains(propertyName)) Then
            ' Throws NotSupportedException for codes that are not generic adapters, so this block
            ' only completes for generic-adapter codes.
            Dim pDeviceFunctionSelection As IOrderCodeOption = getDeviceFunctionSelectionOption(localOrderCode)

            ' The checks run in order (fume cupboard, individual, room, fallback), and the first
            ' one that is true wins.
            If DeviceFunction.IsSelectionFumeCupboardController Then
                ' Setting the selection alone does not set pisUpdated; only finding the matching
                ' sub-option does.
                pDeviceFunctionSelection.SetCurrent("FH")

                Dim pDeviceFumeCupBoardController As IOrderCodeOption = getDeviceFumeCupBoardControllerOption(localOrderCode)
                If pDeviceFumeCupBoardController IsNot Nothing Then
                    pDeviceFumeCupBoardController.SetCurrent(DeviceFunction.SignatureKey)
                    pisUpdated = True
                End If
            ElseIf DeviceFunction.IsSelectionIndividualController Then
                pDeviceFunctionSelection.SetCurrent("IC")
                Dim pControllerType As String

                ' The controller type comes from the name prefix, so "ControlFunctionSC…" gives
                ' "SC"; any other name throws InvalidOperationException.
                If DeviceFunction.Name.StartsWith("ControlFunctionEC") Then
                    pControllerType = "EC"
                ElseIf DeviceFunction.Name.StartsWith("ControlFunctionSC") Then
                    pControllerType = "SC"
                Else
                    Throw New InvalidOperationException()
                End If

                Dim pDeviceFunctioIndividualController As IOrderCodeOption = getDeviceFunctionIndividualControllerOption(localOrderCode)
                If pDeviceFunctioIndividualController IsNot Nothing Then
                    pDeviceFunctioIndividualController.SetCurrent(pControllerType)
                    pisUpdated = True
                End If

                ' An individual controller writes two options: the EC or SC type above and the
                ' signature key here.
                Dim pDeviceFunctionExternalFlowRateSpecification As IOrderCodeOption = getDeviceFunctionExternalFlowRateSpecificationOption(localOrderCode)
                If pDeviceFunctionExternalFlowRateSpecification IsNot Nothing Then
                    pDeviceFunctionExternalFlowRateSpecification.SetCurrent(DeviceFunction.SignatureKey)
                    pisUpdated = True
                End If
            ElseIf DeviceFunction.IsSelectionRoomController Then
                pDeviceFunctionSelection.SetCurrent("RC")

                Dim pDeviceEquipmentFunctionRoomControl As IOrderCodeOption = getDeviceEquipmentFunctionRoomControlOption(localOrderCode)
                If pDeviceEquipmentFunctionRoomControl IsNot Nothing Then
                    pDeviceEquipmentFunctionRoomControl.SetCurrent(DeviceFunction.SignatureKey)
                    pisUpdated = True
                End If
            Else
                ' The fallback uses the option chosen by the derived class and writes the
                ' signature key there.
                Dim oc As IOrderCodeOption = getDeviceFunctionOption(localOrderCode)
                If oc IsNot Nothing Then
                    oc.SetCurrent(DeviceFunction.SignatureKey)
                    pisUpdated = True
                End If
            End If
        End If

        If Not suppressEvent Then
            ' Raised only when an option changed, events are not suppressed, and the sync did not
            ' come from an OrderCode update; for example, a DeviceFunction change raises
            ' "OrderCode" once.
            If pisUpdated AndAlso Not ({Nothing, "OrderCode"}.Contains(propertyName)) Then
                RaisePropertyChangedEvent("OrderCode")
            End If
        End If

        Return pisUpdated
    End Function

#End Region

#Region " Non-Public Methods "

    ''' <summary>
    ''' Gets the option within <paramref name="ordercode"/> that sets the device function.
    ''' </summary>
    Protected MustOverride Function getDeviceFunctionOption(ordercode As IOrderCode) As IOrderCodeOption

    ''' <summary>
    ''' Gets the option within <paramref name="ordercode"/> that selects whether a function or OC item is configured.
    ''' </summary>
    ''' <param name="ordercode">The {T:CYSADEX.Core.Model.IOC.IOrderCode} in which to set the option.</param>
    ''' <returns>An {T:CYSADEX.Core.Model.IOC.IOrderCodeOption} instance or Nothing, if no such option can be set in the given order code.</returns>
    ''' <exception cref="System.NotSupportedException"></exception>
    Private Function getDeviceFunctionSelectionOption(ordercode As IOrderCode) As IOrderCodeOption
        ' Only generic adapters have a selection option; any other plug-in throws instead of
        ' returning Nothing.
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("00")
        End If
        Throw New NotSupportedException("No ungeneric products supported by this function!")
    End Function

    ''' <summary>
    ''' Gets the option within <paramref name="ordercode"/> that selects the room control or FCU item.
    ''' </summary>
    Private Function getDeviceEquipmentFunctionRoomControlOption(ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("01")
        End If
        ' Non-generic codes read these options from part 05, and generic-adapter codes read them
        ' from part 12.
        Return ordercode.GetPart("05").GetOption("05")
    End Function

    ''' <summary>
    ''' Gets the option within <paramref name="ordercode"/> that selects the individula controller, EC or SC.
    ''' </summary>
    Private Function getDeviceFunctionIndividualControllerOption(ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("03")
        End If
        Return ordercode.GetPart("05").GetOption("03")
    End Function


    ''' <summary>
    ''' Gets the option within <paramref name="ordercode"/> that sets up the external flow rate specification for EC/SC.
    ''' </summary>
    Private Function getDeviceFunctionExternalFlowRateSpecificationOption(ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("04")
        End If
        Return ordercode.GetPart("05").GetOption("04")
    End Function

    ''' <summary>
    ''' Gets the option within <paramref name="ordercode"/> that sets up the fume cupboard controller.
    ''' </summary>
    Private Function getDeviceFumeCupBoardControllerOption(ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("05")
        End If
        Return ordercode.GetPart("05").GetOption("01")
    End Function

#End Region

#Region " Implements IDisposable "

    ''' <summary>
    ''' Releases allocated resources.
    ''' </summary>
    ''' <param name="disposing">False, if this method is called by the finalizer of this class and true if the method is called by
    ''' GC.Dispose</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Exceptions are logged and swallowed, so disposal never throws to the caller.
        Try
            If myRessourcesDisposed = False Then
                If disposing Then
                    ' Free managed resources only if called manually/by user request !!!
                    myRessourcesDisposed = True
                    ' The flag is set before the base dispose, so a second call is skipped even if
                    ' the base dispose throws.
                    MyBase.Dispose(True)

                    _DeviceFunction = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
