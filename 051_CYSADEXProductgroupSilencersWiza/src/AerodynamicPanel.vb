' The panel shows four aerodynamic inputs (volume flow, air velocity, sound power level and
' pressure drop) and binds them to a data object passed in through RefreshBindings.
' RefreshBindings swaps in the new data, builds a fresh BindingSource over it, reattaches the
' change handler and rebinds each input's value, limits and enabled state. It then sets the
' translated texts and subscribes to language and unit-system messages. Those messages later
' re-run the texts or convert each input's display. Until RefreshBindings has run, the panel holds
' no data and PanelEnabled reads False.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core

Public Class AerodynamicPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Current data object. It is Nothing until the first RefreshBindings and is read and written
    ''' by PanelEnabled.
    ''' </summary>
    Dim _bindingData As AerodynamicPanelBindingData
    ''' <summary>
    ''' Replaced on every RefreshBindings. All control bindings point at it, so it must exist before
    ''' addDatabindings runs.
    ''' </summary>
    Private _bindingSource As BindingSource

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AerodynamicPanel).FullName)
    Private Shared ReadOnly LogTypeName As String = "AerodynamicPanel"

    Private myRessourcesDisposed As Boolean = False

#Region "Ctors"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Initializion"

    Public Sub RefreshBindings(ByVal dataBinding As AerodynamicPanelBindingData)
        ' Detach from the previous data object first, so the old object no longer calls back into
        ' this panel.
        If (Not Me._bindingData Is Nothing) Then
            RemoveHandler Me._bindingData.PropertyChanged, AddressOf OnBindingDataChanged
        End If
        Me._bindingData = dataBinding

        ' The order matters: the source must wrap the new data before addDatabindings binds to it,
        ' and initEventhandlers needs _bindingData already set.
        initDatabinding()
        initEventhandlers()

        addDatabindings()

        initGui()

        ' The subscriptions are made on each call, after the bindings are in place.
        Dim ns As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)

        If (Not ns Is Nothing) Then
            ns.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        End If

        If (Not ns Is Nothing) Then
            ns.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
        End If

        ns = Nothing
    End Sub

    Private Sub initDatabinding()
        _bindingSource = New System.Windows.Forms.BindingSource()
        _bindingSource.DataSource = _bindingData
    End Sub

    Private Sub addDatabindings()
        'Volumeflow
        InputVolumeflow.DataBindings.Clear()
        InputVolumeflow.DataBindings.Add("InternalValue", _bindingSource, "AirVolumeFlow")
        InputVolumeflow.DataBindings.Add("MaxValue", _bindingSource, "AirVolumeFlowMax")
        InputVolumeflow.DataBindings.Add("MinValue", _bindingSource, "AirVolumeFlowMin")
        ' Volume flow follows the panel-wide flag, while each of the other three inputs has its
        ' own enabled property on the data object.
        InputVolumeflow.DataBindings.Add("Enabled", _bindingSource, "PanelEnabled")

        'Air velocity
        InputAirVelocity.DataBindings.Clear()
        InputAirVelocity.DataBindings.Add("InternalValue", _bindingSource, "AirVelocity")
        InputAirVelocity.DataBindings.Add("MaxValue", _bindingSource, "AirVelocityMax")
        InputAirVelocity.DataBindings.Add("MinValue", _bindingSource, "AirVelocityMin")
        InputAirVelocity.DataBindings.Add("Enabled", _bindingSource, "AirVelocityIsEnabled")

        'Sound power level dB(A)
        InputSoundPowerLevel.DataBindings.Clear()
        InputSoundPowerLevel.DataBindings.Add("InternalValue", _bindingSource, "SoundPowerLevel")
        InputSoundPowerLevel.DataBindings.Add("MaxValue", _bindingSource, "SoundPowerLevelMax")
        InputSoundPowerLevel.DataBindings.Add("MinValue", _bindingSource, "SoundPowerLevelMin")
        InputSoundPowerLevel.DataBindings.Add("Enabled", _bindingSource, "SoundPowerLevelIsEnabled")

        'Air pressure drop
        InputAirPressureDrop.DataBindings.Clear()
        InputAirPressureDrop.DataBindings.Add("InternalValue", _bindingSource, "AirPressureDrop")
        InputAirPressureDrop.DataBindings.Add("MaxValue", _bindingSource, "AirPressureDropMax")
        InputAirPressureDrop.DataBindings.Add("MinValue", _bindingSource, "AirPressureDropMin")
        InputAirPressureDrop.DataBindings.Add("Enabled", _bindingSource, "AirPressureDropIsEnabled")
    End Sub

    Private Sub initGui()
        SetTranslatedTexts()
    End Sub

    Private Sub initEventhandlers()
        'Binding changes
        RemoveHandler _bindingData.PropertyChanged, AddressOf OnBindingDataChanged
        AddHandler _bindingData.PropertyChanged, AddressOf OnBindingDataChanged

    End Sub

#End Region

#Region "Event-Handlers"

    Private Sub OnBindingDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)

        Dim propName As String = e.PropertyName

    End Sub

#End Region

#Region "Publik Properties"


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden),
    System.ComponentModel.Browsable(False)>
    Public Property PanelEnabled As Boolean
        Get
            ' With no data, the getter returns False and the setter ignores the value.
            If (_bindingData Is Nothing) Then
                Return False
            Else
                Return _bindingData.PanelEnabled
            End If
        End Get
        Set(value As Boolean)
            If (Not _bindingData Is Nothing) Then
                _bindingData.PanelEnabled = value
                ' The data raises no change for this flag, so the bound Enabled states are read again.
                _bindingSource.ResetBindings(False)
            End If
        End Set
    End Property

#End Region

#Region "Language handling"

    Private Sub SetTranslatedTexts()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Me.grpAerodynamicData.Text = translatingService.Translate("Aerodynamic data")

        ' Only the group caption is translated here. The inputs receive label IDs as keys instead
        ' of display text.
        Me.InputVolumeflow.LabelID = "Volumeflow"
        Me.InputAirVelocity.LabelID = "Air velocity Max."
        Me.InputSoundPowerLevel.LabelID = "Flow noise Max."
        Me.InputAirPressureDrop.LabelID = "Pressure drop Max."
    End Sub

    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        SetTranslatedTexts()
    End Sub

    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
        ' Each of the four inputs converts its own display for the new unit system. The panel
        ' keeps no unit state of its own.
        InputVolumeflow.ConvertToUIMetric()
        InputAirVelocity.ConvertToUIMetric()
        InputSoundPowerLevel.ConvertToUIMetric()
        InputAirPressureDrop.ConvertToUIMetric()
    End Sub

#End Region

End Class
