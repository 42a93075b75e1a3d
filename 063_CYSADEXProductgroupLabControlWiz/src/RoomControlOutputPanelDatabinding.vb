' Binding for room extract-air controllers, backed by the wizard's RoomControlOutputDevices
' collection for both the selectable items and the share limits. It adds a diversity factor field
' that is visible only when the room's control type is OUTPUT and editable only when the room's
' SimultaneousnessControl flag is set, and it re-announces both flags when those room values
' change. RequiredAir picks an entry of the wizard's RoomBalanceOverview by control type, and
' RoomDiversityFactorMinValue derives a lower bound from the fume cupboards. Every order code it
' creates gets SetDefaultP1IfAvailable applied.
Imports CYSADEX.Core.Model
''' <summary>
''' Ruht als PropertyChangedListener bei dem Output SupplyExtractAir Device(z.B. ein KlappenVAV)
''' </summary>
Public Class RoomControlOutputPanelDatabinding

    Inherits AbstractRoomControlInputOutputPanelDatabinding(Of RoomControlOutputData)

    ''' <summary>
    ''' Get the context of the device function. Each databinding knows its own context
    ''' </summary>
    ''' <value>
    '''The matching <see cref="NamedBaseData.Context">context</see> of the device function
    ''' </value>
    Public Overrides ReadOnly Property DeviceFunctionContext As NamedBaseData.Context
        Get
            ' The inherited DeviceFunction default uses this context when no item is selected.
            Return NamedBaseData.Context.RoomControlOutput
        End Get
    End Property

    ''' <summary>
    ''' Get the context of the control panel. Each databinding knows its own context
    ''' </summary>
    ''' <value>
    '''The matching <see cref="NamedBaseData.Context">context</see> of the device function
    ''' </value>
    Public Overrides ReadOnly Property ControlPanelContext As NamedBaseData.Context
        Get
            Return NamedBaseData.Context.RoomControlOutput
        End Get
    End Property

    Public Overrides ReadOnly Property SupplyExtractAirItems As IEnumerable(Of RoomControlOutputData)
        Get
            Return _WizardData.RoomControlOutputDevices
        End Get
    End Property

    Public Overrides ReadOnly Property IsDiversityFactorVisible As Boolean
        Get
            Return ControlTypeData.OUTPUT.Equals(_RoomData.ControlType)
        End Get
    End Property

    Public Overrides ReadOnly Property DiversityFactorVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            ' SOMETIMES because IsDiversityFactorVisible changes with the room's control type.
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    ''' <summary>
    ''' do not allow data binding of volume flow overview grid here, but in data!
    ''' </summary>
    Public Overrides Property IsVolumeflowOverviewExpanded() As Boolean
        Get
            ' The expanded state is kept on the device collection and not on this binding object.
            Return _WizardData.RoomControlOutputDevices.IsVolumeflowOverviewExpanded
        End Get
        Set(value As Boolean)
            _WizardData.RoomControlOutputDevices.IsVolumeflowOverviewExpanded = value
        End Set
    End Property

    Public Overrides ReadOnly Property IsDiversityFactorEnabled As Boolean
        Get
            Return _RoomData.SimultaneousnessControl
        End Get
    End Property

    Public Overrides ReadOnly Property ItemSelectionLabelText As String
        Get
            Return "RoomExtractAirController"
        End Get
    End Property

    Public Overrides ReadOnly Property AirSupplyExtractPartLabel As String
        Get
            Return "AirExtractPart"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredAir As CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.IStaticBalance
        Get
            ' The index is chosen by control type: a non-OUTPUT room gets entry 6 if the overview
            ' holds at least 7 entries, and an OUTPUT room gets entry 2 if it holds at least 3; a
            ' shorter overview yields Nothing instead of an index error.
            If Not _RoomData.ControlType.Equals(ControlTypeData.OUTPUT) Then
                If _WizardData.RoomBalanceOverview.Count() >= 7 Then
                    Return _WizardData.RoomBalanceOverview(6)
                End If
            ElseIf _WizardData.RoomBalanceOverview.Count() >= 3 Then
                Return _WizardData.RoomBalanceOverview(2)
            End If
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property RoomDiversityFactorMinValue As Double
        Get
            ' Largest min/max ratio, in percent, over fume cupboards with diversity control,
            ' starting from 0. For example, cupboards at 150/600 and 200/400 give 25 and 50, so 50
            ' is returned; with none qualifying the result is 0. A NaN ratio from 0/0 fails the
            ' comparison and is skipped, while a zero maximum with a positive minimum gives
            ' positive infinity.
            Dim maxNegVF As Double = 0

            For Each fc As FumeCupboardData In _WizardData.FumeCupboards
                If fc.DiversityControl Then
                    Dim vMinMax As Double = (fc.ContextualVolumeFlowMin / fc.ContextualVolumeFlowMax) * 100
                    If (vMinMax > maxNegVF) Then
                        maxNegVF = vMinMax
                    End If
                End If
            Next

            Return maxNegVF
        End Get
    End Property

    Friend Overrides ReadOnly Property Devices As IEnumerable(Of RoomControlOutputData)
        Get
            Return _WizardData.RoomControlOutputDevices
        End Get
    End Property

#Region "Constructors"

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

#End Region

#Region "OnXXXData Changed"

    ''' <summary>
    ''' After the base handler runs, ControlType and SimultaneousnessControl changes refresh the two
    ''' diversity flags that read them.
    ''' </summary>
    Protected Overrides Sub OnRoomDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnRoomDataChanged(sender, e)
        Select Case e.PropertyName
            Case "ControlType"
                RaisePropertyChangedEvent("IsDiversityFactorVisible")
            Case "SimultaneousnessControl"
                RaisePropertyChangedEvent("IsDiversityFactorEnabled")
        End Select
    End Sub

    ''' <summary>
    ''' Creates a new device data object for the current databinding.
    ''' </summary>
    ''' <returns>
    ''' a new <c>DeviceData</c> object used to populate the current databinding.
    ''' </returns>
    Public Overrides Function createSupplyExtractAirData(ByVal roomData As RoomData) As RoomControlOutputData
        ' The pressure-control flag is True when the input and output collections together hold
        ' any pressure-control device, the same test the inherited DeviceFunction default uses.
        Return New RoomControlOutputData(roomData, _WizardData.ConstantSupplyExtractAirDevices,
                                         _WizardData.AdditionalSupplyExtractAirDevices,
                                         _WizardData.RoomControlInputDevices.PressureControlDeviceCount + _WizardData.RoomControlOutputDevices.PressureControlDeviceCount > 0, _WizardData.RmfExists,
                                         _WizardData.FumeCupboardWithFHExists)
    End Function

    ''' <summary>
    ''' Unlike the constant-device binding, which does this only for extract air, this binding
    ''' passes every code returned by the base through SetDefaultP1IfAvailable.
    ''' </summary>
    Public Overrides Function getOrdercode(serie As String) As IOC.IOrderCode
        Dim oc = MyBase.getOrdercode(serie)

        Return SetDefaultP1IfAvailable(oc)
    End Function

#End Region

End Class
