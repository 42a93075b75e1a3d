' Binds a wizard panel to the variable supply/extract air devices in the wizard data. The selected
' device's controller type drives the panel. STANDARDCONTROLLER shows control components and the
' volume flow type and allows the extended volume flow range. LABCONTROLLER shows device functions
' and the emergency and standby flows. While no device is selected, getters fall back to defaults
' derived from the room system and supply/extract type, and setters do nothing. Device changes
' arrive through OnSupplyExtractAirDataChanged, which re-raises dependent properties and
' recalculates. Only extract-air order codes receive the default P1 adjustment.
Imports System.ComponentModel
Public Class VariableSupplyExtractAirPanelDatabinding
    Inherits AbstractDeviceFunctionPanelDatabinding(Of VariableSupplyExtractAirData)


#Region "PublicProperties"

    Public Overrides ReadOnly Property SupplyExtractAirItems As IEnumerable(Of VariableSupplyExtractAirData)
        Get
            ' Edits made in the panel go straight into the wizard's collection of variable
            ' supply/extract air devices.
            Return Me._WizardData.VariableSupplyExtractAirDevices
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceFunctionContext As NamedBaseData.Context
        Get
            Return NamedBaseData.Context.VariableSupplyExtractAir

        End Get
    End Property

#Region "CurrentProperties"

    Public Overrides Property ControllerType As ControllerTypeData
        Get
            If _CurrentSupplyExtractAirItem Is Nothing Then
                ' The default controller type depends on both the room system and the current
                ' supply/extract type.
                Return ControllerTypeData.DefaultValue(RoomSystem, SupplyExtractAirType)
            End If
            Return _CurrentSupplyExtractAirItem.ControllerType
        End Get
        Set(ByVal value As ControllerTypeData)

            ' With nothing selected the assignment is dropped.
            If _CurrentSupplyExtractAirItem Is Nothing Then Return

            _CurrentSupplyExtractAirItem.ControllerType = value
        End Set
    End Property

    Public Overrides Property ControlComponent As ControlComponentData
        Get
            If _CurrentSupplyExtractAirItem Is Nothing Then
                ' The fallback control component depends only on the room system.
                Return ControlComponentData.DefaultValue(RoomSystem)
            End If
            Return _CurrentSupplyExtractAirItem.ControlComponentType
        End Get
        Set(ByVal value As ControlComponentData)

            If _CurrentSupplyExtractAirItem Is Nothing Then Return

            _CurrentSupplyExtractAirItem.ControlComponentType = value
        End Set
    End Property

    Public Overrides Property VolumeflowType As VolumeflowTypeData
        Get
            If _CurrentSupplyExtractAirItem Is Nothing Then
                Return VolumeflowTypeData.DefaultValue
            End If
            Return _CurrentSupplyExtractAirItem.VolumeflowType
        End Get
        Set(ByVal value As VolumeflowTypeData)

            If _CurrentSupplyExtractAirItem Is Nothing Then Return

            _CurrentSupplyExtractAirItem.VolumeflowType = value

        End Set
    End Property


#End Region

#Region "Visibility"

    Public Overrides ReadOnly Property IsControlComponentsVisible As Boolean
        Get
            ' Standard controllers show the control components, while the LABCONTROLLER checks
            ' below cover the other controller-specific areas; with no selection, each of these
            ' properties is False.
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER)
        End Get
    End Property

    Public Overrides ReadOnly Property IsDeviceFunctionsVisible As Boolean
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.ControllerType.Equals(ControllerTypeData.LABCONTROLLER)
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowEmergeVisible As Boolean
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.ControllerType.Equals(ControllerTypeData.LABCONTROLLER)
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowStandbyVisible As Boolean
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.ControllerType.Equals(ControllerTypeData.LABCONTROLLER)
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowTypeVisible As Boolean
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER)
        End Get
    End Property

    Public Overrides ReadOnly Property CompleteShutOffVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    ''' <summary>
    ''' Each area marked SOMETIMES here (control components, device functions, emergency and standby
    ''' flow, volume flow type) has a matching Is...Visible property above that depends on the
    ''' controller type.
    ''' </summary>
    Public Overrides ReadOnly Property ControlComponentsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property ControllerTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            ' The controller type selector itself is never shown, although its value still drives
            ' the other areas.
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceFunctionsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property SupplyExtractAirTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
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

    Public Overrides ReadOnly Property VolumeflowTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property ExtItemSelectionVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
           
        End Get
    End Property

#End Region

#Region "Enabled"


    Public Overrides ReadOnly Property IsCompleteShutOffEnabled As Boolean
        Get
            ' As in the fume cupboard panel, complete shut-off stays editable unless the series is
            ' exactly "VMLK-Lab", including when no order code exists.
            Return OrderCode Is Nothing OrElse Not OrderCode.Serie.Equals("VMLK-Lab")
        End Get
    End Property

#End Region

#Region "Content"

    Public Overrides ReadOnly Property ItemSelectionLabelText As String
        Get
            Return "UIController"
        End Get
    End Property

    Public Overrides ReadOnly Property NameGroupText As String
        Get
            Return "ControllerNameGroup"
        End Get
    End Property

#End Region

#End Region

#Region "COnstructor"

    Public Sub New(ByVal wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

#End Region

#Region "Protected#Methods"

#End Region

    Protected Overrides Sub OnSupplyExtractAirDataChanged(sender As Object, e As PropertyChangedEventArgs)
        ' Base handling runs first; each case then re-raises the panel properties that depend on
        ' the changed device value.
        MyBase.OnSupplyExtractAirDataChanged(sender, e)

        Select Case e.PropertyName
            Case "SupplyExtractAirType"
                ' A supply/extract type change re-raises ControllerTypes in addition to everything
                ' a controller type change refreshes, then recalculates the device so the results
                ' follow the new settings.
                RaisePropertyChangedEvent("ControllerTypes")
                RaisePropertyChangedEvent("HasExtendedVolumeflowRange")
                RaisePropertyChangedEvent("IsVolumeflowTypeVisible")
                RaisePropertyChangedEvent("IsDeviceFunctionsVisible")
                RaisePropertyChangedEvent("IsControlComponentsVisible")
                RaisePropertyChangedEvent("IsVolumeflow1Visible")
                RaisePropertyChangedEvent("IsVolumeflow2Visible")
                RaisePropertyChangedEvent("IsVolumeflow3Visible")
                RaisePropertyChangedEvent("IsVolumeflowStandbyVisible")
                RaisePropertyChangedEvent("IsVolumeflowEmergeVisible")
                RaisePropertyChangedEvent("VolumeFlow1Label")
                RaisePropertyChangedEvent("VolumeFlow2Label")
                RaisePropertyChangedEvent("VolumeFlow3Label")
                RaisePropertyChangedEvent("VolumeflowTypes")
                CurrentSupplyExtractAirItem.recalculate()
            Case "ControllerType"
                ' Controller type drives the extended range and every controller-specific
                ' visibility, volume flow label and type list, so all of them are refreshed before
                ' the recalculation.
                RaisePropertyChangedEvent("HasExtendedVolumeflowRange")
                RaisePropertyChangedEvent("IsVolumeflowTypeVisible")
                RaisePropertyChangedEvent("IsDeviceFunctionsVisible")
                RaisePropertyChangedEvent("IsControlComponentsVisible")
                RaisePropertyChangedEvent("IsVolumeflow1Visible")
                RaisePropertyChangedEvent("IsVolumeflow2Visible")
                RaisePropertyChangedEvent("IsVolumeflow3Visible")
                RaisePropertyChangedEvent("IsVolumeflowStandbyVisible")
                RaisePropertyChangedEvent("IsVolumeflowEmergeVisible")
                RaisePropertyChangedEvent("VolumeFlow1Label")
                RaisePropertyChangedEvent("VolumeFlow2Label")
                RaisePropertyChangedEvent("VolumeFlow3Label")
                RaisePropertyChangedEvent("VolumeflowTypes")
                CurrentSupplyExtractAirItem.recalculate()
            Case "ControlComponentType"
                CurrentSupplyExtractAirItem.recalculate()
            Case "VolumeflowType"
                ' Volume flow type affects only the extended range and the three volume flow
                ' fields and labels, not the controller-specific areas.
                RaisePropertyChangedEvent("HasExtendedVolumeflowRange")
                RaisePropertyChangedEvent("IsVolumeflow1Visible")
                RaisePropertyChangedEvent("IsVolumeflow2Visible")
                RaisePropertyChangedEvent("IsVolumeflow3Visible")
                RaisePropertyChangedEvent("VolumeFlow1Label")
                RaisePropertyChangedEvent("VolumeFlow2Label")
                RaisePropertyChangedEvent("VolumeFlow3Label")
                CurrentSupplyExtractAirItem.recalculate()
            Case "OrderCode"
                ' A new order code may carry a different series, which decides
                ' IsCompleteShutOffEnabled.
                RaisePropertyChangedEvent("IsCompleteShutOffEnabled")
            Case "CompleteShutOff"
                CurrentSupplyExtractAirItem.recalculate()

        End Select


    End Sub

#Region "PublicOverrideMethods"

    Public Overrides Function createSupplyExtractAirData(roomData As RoomData) As VariableSupplyExtractAirData
        ' Uses the same pressure-control test as the fume cupboard panel: True when input plus
        ' output pressure control device counts exceed zero, so 1 + 0 gives True.
        Return New VariableSupplyExtractAirData(roomData, (Me._WizardData.RoomControlInputDevices.PressureControlDeviceCount + Me._WizardData.RoomControlOutputDevices.PressureControlDeviceCount) > 0)
    End Function
    Public Overrides Function getOrdercode(serie As String) As Core.Model.IOC.IOrderCode
        Dim oc As CYSADEX.Core.Model.IOC.IOrderCode = MyBase.getOrdercode(serie)

        ' Only extract air passes through SetDefaultP1IfAvailable; supply air and any other type
        ' return the base order code unchanged.
        If SupplyExtractAirTypeData.EXTRACT.Equals(SupplyExtractAirType) Then

            Return SetDefaultP1IfAvailable(oc)
        Else
            Return oc
        End If
    End Function

    Public Overrides ReadOnly Property HasExtendedVolumeflowRange As Boolean
        Get
            ' The extended range applies only to a standard controller with VARIABLE volume flow,
            ' which is why both controller type and volume flow type changes re-raise this
            ' property.
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _
                _CurrentSupplyExtractAirItem.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) AndAlso _
                _CurrentSupplyExtractAirItem.VolumeflowType.Equals(VolumeflowTypeData.VARIABLE)
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowRangeList As Double()
        Get
            ' For a standard controller the range is built from the three volume flow inputs
            ' passed through removeNaN, and otherwise the base list is used; this reads
            ' ControllerType, so with no selection the default controller type decides.
            If ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) Then
                Return removeNaN({Me.Volumeflow1, Me.Volumeflow2, Me.Volumeflow3})
            End If
            Return MyBase.VolumeflowRangeList
        End Get
    End Property

#End Region


End Class
