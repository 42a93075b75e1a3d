' Binds a wizard panel to the fume cupboards in the wizard data, exposing the selected cupboard's
' diversity control flag plus fixed visibility, context and label values. Diversity control is
' offered only for rooms with simultaneousness control and the OUTPUT control type. Room changes
' to either setting re-raise its visibility, which lets the getter clear the flag. On the selected
' cupboard, order-code changes refresh the shut-off enablement and complete shut-off changes
' recalculate the cupboard.
Imports System.ComponentModel
Public Class FumeCupboardPanelDatabinding
    Inherits AbstractControlPanelPanelDatabinding(Of FumeCupboardData)

#Region "Private#Properties"

#End Region

#Region "Public#Properties"

    Public Overrides ReadOnly Property SupplyExtractAirItems As IEnumerable(Of FumeCupboardData)
        Get
            Return Me._WizardData.FumeCupboards
        End Get
    End Property

#Region "CurrentProperties"
    Public Overrides Property DiversityControl As Boolean
        Get
            ' Reads as False while no cupboard is selected.
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.DiversityControl
        End Get
        Set(ByVal value As Boolean)
            _CurrentSupplyExtractAirItem.DiversityControl = value
        End Set

    End Property
#End Region

#Region "Context"

    ''' <summary>
    ''' Device functions and control panels both use the fume cupboard context.
    ''' </summary>
    Public Overrides ReadOnly Property DeviceFunctionContext As NamedBaseData.Context
        Get
            Return NamedBaseData.Context.FumeCupboard
        End Get
    End Property

    Public Overrides ReadOnly Property ControlPanelContext As NamedBaseData.Context
        Get
            Return NamedBaseData.Context.FumeCupboard
        End Get
    End Property
#End Region

#Region "Visibility"

    Public Overrides ReadOnly Property IsDiversityControlVisible As Boolean
        Get
            ' Visible only when the room has simultaneousness control and its control type is
            ' OUTPUT. When hidden, the getter also switches the selected cupboard's diversity
            ' control off, so a flag set earlier cannot stay active unseen. This relies on
            ' bindings reading the property again after the room changes.
            Dim result As Boolean = _RoomData.SimultaneousnessControl AndAlso ControlTypeData.OUTPUT.Equals(_RoomData.ControlType)
            If _CurrentSupplyExtractAirItem IsNot Nothing AndAlso Not result Then _CurrentSupplyExtractAirItem.DiversityControl = False
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property IsControlPanelsVisible As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property AirSupplyExtractTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overrides ReadOnly Property CompleteShutOffVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property CompleteShutOffVIncVRedVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property DiversityControlVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property ControlPanelsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property ControlPanelAdapterVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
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
            ' Complete shut-off is editable unless the order code's series is exactly "VMLK-Lab";
            ' with no order code it stays editable.
            Return OrderCode Is Nothing OrElse Not OrderCode.Serie.Equals("VMLK-Lab")
        End Get
    End Property

#End Region

#Region "Content"

    Public Overrides ReadOnly Property ItemSelectionLabelText As String
        Get
            Return "FumeCupboard"
        End Get
    End Property

    Public Overrides ReadOnly Property NameGroupText As String
        Get
            Return "FumeCupboardNameGroup"
        End Get
    End Property

#End Region

#End Region

#Region "Public#Methods"

    Sub New(ByVal wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

#End Region

#Region "Protected#Methods"

    Protected Overrides Sub OnRoomDataChanged(sender As Object, e As PropertyChangedEventArgs)
        MyBase.OnRoomDataChanged(sender, e)

        ' Either room setting can flip IsDiversityControlVisible, so both re-raise it, which also
        ' lets its getter reset the flag.
        Select Case e.PropertyName
            Case "SimultaneousnessControl"
                RaisePropertyChangedEvent("IsDiversityControlVisible")
            Case "ControlType"
                RaisePropertyChangedEvent("IsDiversityControlVisible")
        End Select
    End Sub

    Protected Overrides Sub OnSupplyExtractAirDataChanged(sender As Object, e As PropertyChangedEventArgs)
        MyBase.OnSupplyExtractAirDataChanged(sender, e)

        Select Case e.PropertyName
            Case "OrderCode"

                ' A new order code may carry a different series, which decides
                ' IsCompleteShutOffEnabled.
                RaisePropertyChangedEvent("IsCompleteShutOffEnabled")
            Case "CompleteShutOff"
                ' Toggling complete shut-off changes the results, so the cupboard recalculates.
                CurrentSupplyExtractAirItem.recalculate()
        End Select

    End Sub

#End Region

#Region "Public#OverrideMethods"

    Public Overrides Function createSupplyExtractAirData(ByVal roomData As RoomData) As FumeCupboardData
        ' The second argument is True when the wizard has at least one pressure control device
        ' across room control input and output devices; for example, 0 input and 2 output devices
        ' give True, while 0 and 0 give False.
        Return New FumeCupboardData(roomData, (Me._WizardData.RoomControlInputDevices.PressureControlDeviceCount + Me._WizardData.RoomControlOutputDevices.PressureControlDeviceCount) > 0)
    End Function
    Public Overrides Function getOrdercode(serie As String) As Core.Model.IOC.IOrderCode
        Dim oc As CYSADEX.Core.Model.IOC.IOrderCode = MyBase.getOrdercode(serie)
        ' Every fume cupboard order code from the base class passes through
        ' SetDefaultP1IfAvailable before it is returned.
        Return SetDefaultP1IfAvailable(oc)
    End Function

#End Region


End Class
