' Binds a check box and eight octave-band attenuation inputs, from 63 Hz up to 8 kHz, to a shared
' binding-data object and keeps their labels translated. RefreshBindings is the entry point and
' must run before the panel shows or edits anything. It detaches from the previous data object,
' builds a fresh BindingSource, rewires the handlers and rebinds each input's enable state, value
' and limits, then sets the texts. The data object and binding source are the state that all
' members share. Outside the development environment, language-change messages re-run the
' translation.
Imports System.ComponentModel
Imports CYSADEX.Core
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CommonServiceLocator
Imports NLog
Imports CYSADEX.Core.Extensions


''' <summary>
'''     Usercontrol for the attenuation data
''' </summary>
Public Class AttenuationPanel
#Region "Private members"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AttenuationPanel).FullName)
    Private Shared ReadOnly LogTypeName As String = "AttenuationPanel"

    ''' <summary>
    ''' Stays Nothing until RefreshBindings runs, which is why PanelEnabled checks it for Nothing in
    ''' both directions.
    ''' </summary>
    Private _bindingData As AttenuationPanelBindingData
    ''' <summary>
    ''' Replaced on every RefreshBindings, and every control binding points at the current instance.
    ''' </summary>
    Private _bindingSource As BindingSource

    Private myRessourcesDisposed As Boolean = False
#End Region

#Region "Constructor Section"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Outside the development environment the service locator supplies the notification
        ' service; otherwise no subscriptions are made and language changes never reach this
        ' control.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim objService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
            If objService IsNot Nothing Then

                objService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
                objService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)

            End If
        End If
    End Sub
#End Region
#Region "Public interface"
    ''' <summary>
    ''' dataBinding must not be Nothing, because initEventhandlers attaches to its PropertyChanged
    ''' event.
    ''' </summary>
    Public Sub RefreshBindings(ByVal dataBinding As AttenuationPanelBindingData)
        ' On the first call there is no previous object; on later calls the old object stops
        ' calling into this panel.
        If _bindingData IsNot Nothing Then
            RemoveHandler _bindingData.PropertyChanged, AddressOf Me.OnBindingDataChanged
        End If
        _bindingData = dataBinding
        ' The binding source has to exist before addDatabindings uses it.
        initDatabinding()
        initEventhandlers()
        addDatabindings()
        initGui()
    End Sub
#End Region
#Region "Private methods"
    Private Sub initDatabinding()
        _bindingSource = New BindingSource
        _bindingSource.DataSource = _bindingData
    End Sub

    Private Sub addDatabindings()
        ' Each control's bindings are cleared first, because WinForms rejects a second binding to
        ' the same control property when the panel is refreshed.
        AllOctaven.DataBindings.Clear()
        ' The property names are plain strings, so a renamed data property fails only when the
        ' binding is added.
        AllOctaven.DataBindings.Add("Checked", _bindingSource, "SpecifyWholeOctaveBand")
        AllOctaven.DataBindings.Add("Enabled", _bindingSource, "PanelEnabled")

        Input63hz.DataBindings.Clear()
        ' Each band follows the same pattern: an enable flag, the value, and upper and lower
        ' limits, each held by the data object.
        Input63hz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt63Hz")
        Input63hz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt63Hz")
        Input63hz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt63HzMax")
        Input63hz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt63HzMin")

        Input125hz.DataBindings.Clear()
        Input125hz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt125Hz")
        Input125hz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt125Hz")
        Input125hz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt125HzMax")
        Input125hz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt125HzMin")

        Input250hz.DataBindings.Clear()
        Input250hz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt250Hz")
        Input250hz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt250Hz")
        Input250hz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt250HzMax")
        Input250hz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt250HzMin")

        Input500hz.DataBindings.Clear()
        Input500hz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt500Hz")
        Input500hz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt500Hz")
        Input500hz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt500HzMax")
        Input500hz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt500HzMin")

        Input1khz.DataBindings.Clear()
        Input1khz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt1kHz")
        Input1khz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt1kHz")
        Input1khz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt1kHzMax")
        Input1khz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt1kHzMin")

        Input2khz.DataBindings.Clear()
        Input2khz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt2kHz")
        Input2khz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt2kHz")
        Input2khz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt2kHzMax")
        Input2khz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt2kHzMin")

        Input4khz.DataBindings.Clear()
        Input4khz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt4kHz")
        Input4khz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt4kHz")
        Input4khz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt4kHzMax")
        Input4khz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt4kHzMin")

        ' The eight inputs double in frequency from 63 Hz to 8 kHz.
        Input8khz.DataBindings.Clear()
        Input8khz.DataBindings.Add("Enabled", _bindingSource, "EnableAttenuationAt8kHz")
        Input8khz.DataBindings.Add("InternalValue", _bindingSource, "AttenuationAt8kHz")
        Input8khz.DataBindings.Add("MaxValue", _bindingSource, "AttenuationAt8kHzMax")
        Input8khz.DataBindings.Add("MinValue", _bindingSource, "AttenuationAt8kHzMin")
    End Sub

    Private Sub initGui()

        SetTranslatedTexts()

    End Sub
    Private Sub initEventhandlers()
        ' Removing before adding keeps a handler from being attached twice when the same data
        ' object is passed again.
        RemoveHandler _bindingData.PropertyChanged, AddressOf Me.OnBindingDataChanged
        RemoveHandler AllOctaven.CheckedChanged, AddressOf Me.AllOctaven_CheckedChanged

        AddHandler _bindingData.PropertyChanged, AddressOf Me.OnBindingDataChanged

        'CheckedChange
        AddHandler AllOctaven.CheckedChanged, AddressOf Me.AllOctaven_CheckedChanged

    End Sub
    Private Sub OnBindingDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)

        Select Case e.PropertyName
            Case Else
        End Select

    End Sub
    Private Sub AllOctaven_CheckedChanged(sender As Object, e As EventArgs)
        ' Writes the check state to the data immediately rather than waiting for the Checked
        ' binding, which by default updates on validation.
        _bindingData.SpecifyWholeOctaveBand = AllOctaven.Checked

    End Sub
    ''' <summary>
    ''' Hidden from the designer's property grid and never serialized, since its value exists only
    ''' once data is bound.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PanelEnabled() As Boolean

        Get
            ' Reads as False until RefreshBindings has supplied data.
            If _bindingData Is Nothing Then
                Return False
            Else
                Return _bindingData.PanelEnabled
            End If

        End Get
        Set(ByVal value As Boolean)
            ' Before any data is bound, setting the property has no effect.
            If _bindingData IsNot Nothing Then
                _bindingData.PanelEnabled = value
                ' The data raises no change for this flag, so the bound Enable states are read again.
                _bindingSource.ResetBindings(False)
            End If
        End Set
    End Property
    Private Sub SetTranslatedTexts()
        ' The translating service is resolved on every call, so a language change takes effect the
        ' next time this runs.
        Dim objService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        AllOctaven.Text = objService.Translate("All octaves")

        grpOctaven.Text = objService.Translate("Insertion loss Min.")

        ' The unit suffix is appended after translation, so it never passes through the
        ' translating service.
        grpOctaven.Text += " [dB]"

    End Sub
#End Region

#Region "Event Handling for changes of external objects"
    ''' <summary>
    ''' Re-applies the translated texts whenever the notification service reports a language change.
    ''' </summary>
    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        SetTranslatedTexts()
    End Sub

    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
    End Sub
#End Region
End Class
