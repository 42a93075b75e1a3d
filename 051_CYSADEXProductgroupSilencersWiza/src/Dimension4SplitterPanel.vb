' Edits the width, height and length of a splitter silencer, each with a "fixed" check box, by
' data-binding the controls to a Dimension4SplitterPanelBindingData. The owner calls
' RefreshBindings with the data. That call moves the PropertyChanged subscription to the new
' object, builds a fresh BindingSource, rebinds every control, sets the texts and finally shows or
' hides the layout items of the fix check boxes. Later air volume flow changes on the data re-run
' only the visibility step. Language change messages from the notification service re-apply the
' texts.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.Silencers.Data
Imports NLog

''' <summary>
''' Panel to show the 'Dimension Panel 4 Splitter Silencer' Panel of the SilencerWizard
''' </summary>
Partial Public Class Dimension4SplitterPanel
    Implements IDimensionPanel

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(Dimension4SplitterPanel).FullName)
    Private Shared ReadOnly LogType As String = "Dimension4SplitterPanel"

    ''' <summary>
    ''' Set by RefreshBindings and Nothing before the first call, yet read by the visibility update
    ''' and the check box handlers.
    ''' </summary>
    Private _bindingData As Dimension4SplitterPanelBindingData
    Private _bindingSource As BindingSource

    ''' <summary>
    ''' Constructor, Initialize of the 4 splitter dimension panel
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ' In the development environment no subscriptions are made. Without a notification
            ' service the constructor returns early, so the panel never reacts to language or unit
            ' changes.
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            If notificationService Is Nothing Then Return

            notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            notificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
        End If
    End Sub

    ''' <summary>
    '''  Bind ProductBindingData to the GUI elements
    ''' </summary>
    ''' <param name="dataBinding">Binding data from producer</param>
    Sub RefreshBindings(dataBinding As IDimensionPanelBindingData) Implements IDimensionPanel.RefreshBindings
        If IsDisposed Then Return

        ' Detaches from the previous data object first, so a replaced object can no longer trigger
        ' visibility updates on this panel.
        If _bindingData IsNot Nothing Then RemoveHandler _bindingData.PropertyChanged, AddressOf OnBindingDataChanged
        ' Any other IDimensionPanelBindingData implementation makes this cast throw.
        _bindingData = CType(dataBinding, Dimension4SplitterPanelBindingData)

        ' The BindingSource must exist before the bindings are added, and the visibility step runs
        ' last so that it reads the new data.
        initDatabinding()
        initEventhandlers()
        addDatabindings()
        initGui()

        setLayoutControlVisibilities()
    End Sub


#Region "HelperMethods"

    Private Sub initEventhandlers()
        ' Removing before adding keeps exactly one subscription per handler however often
        ' RefreshBindings runs; removing a handler that is not attached has no effect.
        RemoveHandler _bindingData.PropertyChanged, AddressOf OnBindingDataChanged
        RemoveHandler chkFixWidth.CheckedChanged, AddressOf chkFixWidth_CheckedChanged
        RemoveHandler chkFixHeight.CheckedChanged, AddressOf chkFixHeight_CheckedChanged
        RemoveHandler chkFixLength.CheckedChanged, AddressOf chkFixLength_CheckedChanged

        AddHandler _bindingData.PropertyChanged, AddressOf OnBindingDataChanged
        AddHandler chkFixWidth.CheckedChanged, AddressOf chkFixWidth_CheckedChanged
        AddHandler chkFixHeight.CheckedChanged, AddressOf chkFixHeight_CheckedChanged
        AddHandler chkFixLength.CheckedChanged, AddressOf chkFixLength_CheckedChanged
    End Sub

    Private Sub initDatabinding()
        ' Each call creates a new BindingSource, which replaces the one the controls used before.
        _bindingSource = New BindingSource
        _bindingSource.DataSource = _bindingData
    End Sub

    ''' <summary>
    ''' Add DataBinding to the GUI elements
    ''' </summary>
    Private Sub addDatabindings()
        'Width
        InputWidth.DataBindings.Clear()
        ' The Clear calls are required because binding the same control property twice throws an
        ' ArgumentException.
        InputWidth.DataBindings.Add("InternalValue", _bindingSource, "Width")
        InputWidth.DataBindings.Add("MinValue", _bindingSource, "WidthMin")
        InputWidth.DataBindings.Add("MaxValue", _bindingSource, "WidthMax")
        ' Only width gets a ZeroAllowed binding; height and length keep their control default.
        InputWidth.DataBindings.Add("ZeroAllowed", _bindingSource, "ZeroWidthAllowed")
        InputWidth.DataBindings.Add("LabelID", _bindingSource, "WidthLabel")

        'Fixed Width
        chkFixWidth.DataBindings.Clear()
        ' The CheckedChanged handlers also write this value directly. The default binding update
        ' mode pushes only on validation, so without them the data would lag behind the click.
        chkFixWidth.DataBindings.Add("Checked", _bindingSource, "FixedWidthIsChecked")

        'Height
        InputHeight.DataBindings.Clear()
        InputHeight.DataBindings.Add("InternalValue", _bindingSource, "Height")
        InputHeight.DataBindings.Add("MinValue", _bindingSource, "HeightMin")
        InputHeight.DataBindings.Add("MaxValue", _bindingSource, "HeightMax")
        InputHeight.DataBindings.Add("LabelID", _bindingSource, "HeightLabel")

        'Fixed Height
        chkFixHeight.DataBindings.Clear()
        chkFixHeight.DataBindings.Add("Checked", _bindingSource, "FixedHeightIsChecked")

        'Length
        InputLength.DataBindings.Clear()
        InputLength.DataBindings.Add("InternalValue", _bindingSource, "Length")
        InputLength.DataBindings.Add("MinValue", _bindingSource, "LengthMin")
        InputLength.DataBindings.Add("MaxValue", _bindingSource, "LengthMax")
        InputLength.DataBindings.Add("LabelID", _bindingSource, "LengthLabel")

        'Fixed Length
        chkFixLength.DataBindings.Clear()
        chkFixLength.DataBindings.Add("Checked", _bindingSource, "FixedLengthIsChecked")
    End Sub

    ''' <summary>
    ''' Init the GUI elements
    ''' </summary>
    Private Sub initGui()
        SetTranslatedTexts()
    End Sub

#End Region

#Region "EventHandler"

    Private Sub OnBindingDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        Select Case e.PropertyName
            ' The IsFix…Visible flags are re-read only for these two property names; every other
            ' change is ignored here.
            Case "AirVolumeFlowValue", "AirVolumeFlow"
                setLayoutControlVisibilities()
        End Select
    End Sub

    Private Sub setLayoutControlVisibilities()
        If IsDisposed Then Return

        SetLayoutControlVisibilityDynamic(lciFixWidth, _bindingData.IsFixWidthVisible)
        SetLayoutControlVisibilityDynamic(lciFixHeight, _bindingData.IsFixHeightVisible)
        SetLayoutControlVisibilityDynamic(lciFixLength, _bindingData.IsFixLengthVisible)
    End Sub
    Private Sub SetLayoutControlVisibilityDynamic(ByVal control As DevExpress.XtraLayout.LayoutControlItem, ByVal visible As Boolean)
        ' True maps to Always and False to Never, so a hidden item is removed from the layout
        ' rather than greyed out.
        control.Visibility = If(visible, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
    End Sub
    Private Sub chkFixWidth_CheckedChanged(sender As Object, e As EventArgs)
        _bindingData.FixedWidthIsChecked = chkFixWidth.Checked
    End Sub

    Private Sub chkFixHeight_CheckedChanged(sender As Object, e As EventArgs)
        _bindingData.FixedHeightIsChecked = chkFixHeight.Checked
    End Sub

    Private Sub chkFixLength_CheckedChanged(sender As Object, e As EventArgs)
        _bindingData.FixedLengthIsChecked = chkFixLength.Checked
    End Sub

#End Region

#Region "Interface Implementation"

    ''' <summary>
    ''' When Enabled set to false the controls on the GUI are greyed and can't be operated by the user
    ''' </summary>
    ''' <value>True/False</value>
    ''' <returns>True/False</returns>
    Public Shadows Property Enabled() As Boolean
        Get
            ' Reports only the width input's state, on the assumption that all six controls are
            ' set together by the setter.
            Return InputWidth.Enabled
        End Get
        Set(ByVal bValue As Boolean)
            InputWidth.Enabled = bValue
            InputHeight.Enabled = bValue
            InputLength.Enabled = bValue

            chkFixWidth.Enabled = bValue
            chkFixHeight.Enabled = bValue
            chkFixLength.Enabled = bValue
        End Set
    End Property

    ''' <summary>
    ''' Sets the tabstops of all check boxes to true or false
    ''' When true, every check box control can get the focus by clicking tab key, when false tab key section is neglected
    ''' </summary>
    Public Sub SetTabStopForAllCheckBoxes(tabstop As Boolean)
        ' Skips the assignments on a disposed control, for example when it is called late from a
        ' closing wizard.
        If IsDisposed Then Return

        chkFixWidth.TabStop = tabstop
        chkFixHeight.TabStop = tabstop
        chkFixLength.TabStop = tabstop
    End Sub

#End Region

#Region "TranslatedTexts"

    Private Sub SetTranslatedTexts()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Only "Size" is translated; the unit suffix is appended literally, giving for example
        ' "Size [mm]" when the translation returns "Size".
        InputDimension.Text = translator.Translate("Size")
        InputDimension.Text += " [mm]"
        ' These fixed keys overwrite the LabelID values that were just bound to HeightLabel,
        ' LengthLabel and WidthLabel. They stay in place until the binding pushes a new value.
        InputHeight.LabelID = "Max. High"
        InputLength.LabelID = "Max. Length"
        InputWidth.LabelID = "Max. Width"
    End Sub

    ''' <summary>
    ''' Raised through the subscription made in the constructor, so it runs only outside the
    ''' development environment.
    ''' </summary>
    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        SetTranslatedTexts()
    End Sub

#End Region


#Region "SystemOfUnits"

    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
    End Sub

#End Region

End Class
