''' <summary>
''' Ruht als PropertyChangedListener bei dem SupplyExtractAir Device (z.B. ein KlappenVAV)
''' </summary>
Public Class RoomControlInputPanelDatabinding

    Inherits AbstractRoomControlInputOutputPanelDatabinding(Of RoomControlInputData)

    ''' <summary>
    ''' Get the context of the device function. Each databinding knows its own context
    ''' </summary>
    ''' <value>
    '''The matching <see cref="NamedBaseData.Context">context</see> of the device function
    ''' </value>
    Public Overrides ReadOnly Property DeviceFunctionContext As NamedBaseData.Context
        Get
            Return NamedBaseData.Context.RoomControlInput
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
            Return NamedBaseData.Context.RoomControlInput
        End Get
    End Property

    Public Overrides ReadOnly Property SupplyExtractAirItems As IEnumerable(Of RoomControlInputData)
        Get
            Return _WizardData.RoomControlInputDevices
        End Get
    End Property

    ''' <summary>
    ''' do not allow data binding of volume flow overview grid here, but in data!
    ''' </summary>
    Public Overrides Property IsVolumeflowOverviewExpanded() As Boolean
        Get
            ' The expanded state lives on the device collection, not on this binding, so it
            ' stays with the data.
            Return _WizardData.RoomControlInputDevices.IsVolumeflowOverviewExpanded
        End Get
        Set(value As Boolean)
            _WizardData.RoomControlInputDevices.IsVolumeflowOverviewExpanded = value
        End Set
    End Property

    Public Overrides ReadOnly Property ItemSelectionLabelText As String
        Get
            Return "RoomSupplyAirController"
        End Get
    End Property

    Public Overrides ReadOnly Property AirSupplyExtractPartLabel As String
        Get
            Return "AirSupplyPart"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredAir As CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.IStaticBalance
        Get
            ' For a non-OUTPUT room the required air is balance entry 2, otherwise entry 6.
            ' This is the reverse of the extract panel. A shorter overview yields Nothing.
            If Not _RoomData.ControlType.Equals(ControlTypeData.OUTPUT) Then
                If _WizardData.RoomBalanceOverview.Count() >= 3 Then
                    Return _WizardData.RoomBalanceOverview(2)
                End If
            ElseIf _WizardData.RoomBalanceOverview.Count() >= 7 Then
                Return _WizardData.RoomBalanceOverview(6)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is the same collection as SupplyExtractAirItems. It is the list the share limits
    ''' are budgeted over.
    ''' </summary>
    Friend Overrides ReadOnly Property Devices As IEnumerable(Of RoomControlInputData)
        Get
            Return _WizardData.RoomControlInputDevices
        End Get
    End Property

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

    ''' <summary>
    ''' Creates a new device data object for the current databinding.
    ''' </summary>
    ''' <returns>
    ''' a new <c>DeviceData</c> object used to populate the current databinding.
    ''' </returns>
    Public Overrides Function createSupplyExtractAirData(ByVal roomData As RoomData) As RoomControlInputData
        ' The pressure-control flag counts devices of both panels. The last argument is true
        ' only while no supply-air controller exists yet, that is, for the first one created.
        Return New RoomControlInputData(roomData, _WizardData.ConstantSupplyExtractAirDevices,
                                        _WizardData.AdditionalSupplyExtractAirDevices,
                                        _WizardData.RoomControlInputDevices.PressureControlDeviceCount + _WizardData.RoomControlOutputDevices.PressureControlDeviceCount > 0, 
                                        _WizardData.RmfExists, _WizardData.FumeCupboardWithFHExists,
                   _WizardData.RoomControlInputDevices.Count = 0)
    End Function

End Class
