' A user control that shows a controller choice, an air quality choice and up to six option
' lookups, all bound to one binding-data object, and keeps their labels, visibility, drop-down
' sizes and translations in step with it. The constructor stores the services and subscribes to
' language changes, but it builds no bindings. InitGui, optionally after swapping in new binding
' data, sets the layout, rebuilds all bindings, then forces one full refresh by calling the
' property-changed and language handlers directly. Each combo edit writes the chosen item back
' into the matching Current property, and disposal releases the binding source and the
' subscription.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms

Friend Class VariControlControlComponentLayout
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IControlComponentControl

    ''' <summary>
    ''' Target property names for the data bindings created in initDatabindingForOption.
    ''' </summary>
    Public Const PROPERTY_EDIT_VALUE As String = "EditValue"
    Public Const PROPERTY_VISIBLE As String = "Visible"

    ''' <summary>
    ''' Raised after every binding-data property change so the host can re-read TitleInfo.
    ''' </summary>
    Public Event TitleInfoChanged() Implements IControlComponentControl.TitleInfoChanged

    Private _BindingSource As BindingSource
    ''' <summary>
    ''' Declared WithEvents so OnBindingDataPropertyChanged follows whatever object is assigned
    ''' here, including the one passed to the second InitGui overload.
    ''' </summary>
    Private WithEvents _BindingData As IVariControlControlComponentBindingData
    Private _TranslationService As ITranslatingService

    Private WithEvents _NotificationService As INotificationService

    Public ReadOnly Property TitleInfo As String Implements IControlComponentControl.TitleInfo
        Get
            ' A current controller whose Display is "A" yields "[A]"; this needs both the binding
            ' data and CurrentController to be set.
            Return String.Format("[{0}]", _BindingData.CurrentController.Display)
        End Get
    End Property

    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            Return 196
        End Get
    End Property

    Public Overridable ReadOnly Property IsPanelExpanded As Boolean Implements IControlComponentControl.IsPanelExpanded
        Get
            Return _BindingData.IsPanelExpanded
        End Get
    End Property


    ''' <summary>
    ''' bindingData must implement IVariControlControlComponentBindingData, or the DirectCast below
    ''' throws InvalidCastException.
    ''' </summary>
    Public Sub New(bindingData As ICommonBindingData, translation As ITranslatingService, notification As INotificationService)

        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        ' The container is created first because the designer may leave it Nothing; the added
        ' component carries OnDisposing for cleanup.
        components.Add(New DisposerComponent(AddressOf OnDisposing))

        _TranslationService = translation
        _NotificationService = notification

        ' The notification service is optional; without it, the two fixed labels are translated
        ' only by InitGui.
        If _NotificationService IsNot Nothing Then
            _NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        End If

        _BindingData = DirectCast(bindingData, IVariControlControlComponentBindingData)
    End Sub

    ''' <summary>
    ''' Refreshes every option regardless of which property changed, because e.PropertyName is never
    ''' read; InitGui also calls it directly with an empty name.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _BindingData.PropertyChanged
        With _BindingData
            ' Text setzen
            lblOption1.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(.Option1Title))
            lblOption2.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(.Option2Title))
            lblOption3.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(.Option3Title))
            lblOption4.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(.Option4Title))
            lblOption5.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(.Option5Title))
            lblOption6.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(.Option6Title))

            ' Sichtbarkeit setzen
            lblOption1.Visible = .Option1Visible
            lblOption2.Visible = .Option2Visible
            lblOption3.Visible = .Option3Visible
            lblOption4.Visible = .Option4Visible
            lblOption5.Visible = .Option5Visible
            lblOption6.Visible = .Option6Visible

            ' Combo visibility is set here as well as through its Visible binding.
            cmbOption1.Visible = .Option1Visible
            cmbOption2.Visible = .Option2Visible
            cmbOption3.Visible = .Option3Visible
            cmbOption4.Visible = .Option4Visible
            cmbOption5.Visible = .Option5Visible
            cmbOption6.Visible = .Option6Visible

            ' Anzahl der Wahlmöglichkeiten für die Combos
            cmbOption1.Properties.DropDownRows = .Options1.Count
            cmbOption2.Properties.DropDownRows = .Options2.Count
            cmbOption3.Properties.DropDownRows = .Options3.Count
            cmbOption4.Properties.DropDownRows = .Options4.Count
            cmbOption5.Properties.DropDownRows = .Options5.Count
            cmbOption6.Properties.DropDownRows = .Options6.Count
            cmbAirQuality.Properties.DropDownRows = .AirQualities.Count
            cmbController.Properties.DropDownRows = .Controllers.Count

            ' Gibt es eine Auswahlmöglichkeit?
            cmbController.Enabled = .Controllers.Count > 1
            cmbController.Properties.Buttons(0).Visible = cmbController.Enabled
        End With

        RaiseEvent TitleInfoChanged()
    End Sub


    ''' <summary>
    ''' Each handler passes its combo's list and the Current property it writes to.
    ''' </summary>
    Private Sub cmbAirQuality_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbAirQuality.EditValueChanged
        setComboValue(sender, _BindingData.AirQualities, _BindingData.CurrentAirQuality)
    End Sub
    Private Sub cmbOption1_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbOption1.EditValueChanged
        setComboValue(sender, _BindingData.Options1, _BindingData.CurrentOption1)
    End Sub
    Private Sub cmbOption2_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbOption2.EditValueChanged
        setComboValue(sender, _BindingData.Options2, _BindingData.CurrentOption2)
    End Sub
    Private Sub cmbOption3_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbOption3.EditValueChanged
        setComboValue(sender, _BindingData.Options3, _BindingData.CurrentOption3)
    End Sub
    Private Sub cmbOption4_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbOption4.EditValueChanged
        setComboValue(sender, _BindingData.Options4, _BindingData.CurrentOption4)
    End Sub
    Private Sub cmbOption5_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbOption5.EditValueChanged
        setComboValue(sender, _BindingData.Options5, _BindingData.CurrentOption5)
    End Sub
    Private Sub cmbOption6_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbOption6.EditValueChanged
        setComboValue(sender, _BindingData.Options6, _BindingData.CurrentOption6)
    End Sub
    Private Sub cmbController_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbController.EditValueChanged
        setComboValue(sender, _BindingData.Controllers, _BindingData.CurrentController)
    End Sub

    ''' <summary>
    ''' Ignores DBNull and casts EditValue to T. Because the arguments are properties passed ByRef,
    ''' VB copies the value in and writes it back to the property after the call. ItemIndex is then
    ''' set to the item's position in the combo's DataSource, which must be a List(Of T); IndexOf
    ''' gives -1 when the item is absent.
    ''' </summary>
    Private Sub setComboValue(Of T)(sender As Object, selectables As List(Of T), ByRef selection As T)
        Dim e As DevExpress.XtraEditors.LookUpEdit = DirectCast(sender, DevExpress.XtraEditors.LookUpEdit)

        ' DBNull means no selection, so the current value is left unchanged.
        If IsDBNull(e.EditValue) Then
            Exit Sub
        End If

        selection = CType(e.EditValue, T)
        e.ItemIndex = CType(e.Properties.DataSource, List(Of T)).IndexOf(selection)
    End Sub


    ''' <summary>
    ''' The message is not used. Only the two fixed labels are handled here, while option labels
    ''' come from OnBindingDataPropertyChanged.
    ''' </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        If IsDisposed Then
            Exit Sub
        End If

        lblAirQuality.Text = _TranslationService.Translate("Airquality")
        lblController.Text = _TranslationService.Translate("Controller")
    End Sub

    ''' <summary>
    ''' Bindings need _BindingData, and the direct handler calls then fill labels and visibility
    ''' before any PropertyChanged arrives.
    ''' </summary>
    Public Sub InitGui() Implements ILayoutComponent.InitGui

        AdjustLayout()
        InitDataBinding()

        Me.OnBindingDataPropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))
        Me.OnLanguageChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Reassigning the WithEvents field moves the property-changed handler to the new object before
    ''' the GUI is rebuilt.
    ''' </summary>
    Public Sub InitGui(bindingData As ICommonBindingData) Implements IControlComponentControl.InitGui
        _BindingData = DirectCast(bindingData, IVariControlControlComponentBindingData)

        InitGui()
    End Sub

    Private Sub InitDataBinding()
        ' The previous binding source is disposed so repeated InitGui calls do not leave old ones
        ' behind.
        _BindingSource?.Dispose()
        _BindingSource = New BindingSource()
        _BindingSource.DataSource = _BindingData


        ' The air quality and controller combos have no label or visibility binding, so they use
        ' the short overload; their listed fields become drop-down columns.
        initDatabindingForOption(cmbAirQuality, _BindingData.AirQualities, "CurrentAirQuality", "Display", {"Air", "Material", "Settings"})
        initDatabindingForOption(lblOption1, cmbOption1, _BindingData.Options1, "CurrentOption1", "Option1Visible", "Display", {"Description"})
        initDatabindingForOption(lblOption2, cmbOption2, _BindingData.Options2, "CurrentOption2", "Option2Visible", "Display", {"Description"})
        initDatabindingForOption(lblOption3, cmbOption3, _BindingData.Options3, "CurrentOption3", "Option3Visible", "Display", {"Description"})
        initDatabindingForOption(lblOption4, cmbOption4, _BindingData.Options4, "CurrentOption4", "Option4Visible", "Display", {"Description"})
        initDatabindingForOption(lblOption5, cmbOption5, _BindingData.Options5, "CurrentOption5", "Option5Visible", "Display", {"Description"})
        initDatabindingForOption(lblOption6, cmbOption6, _BindingData.Options6, "CurrentOption6", "Option6Visible", "Display", {"Description"})
        initDatabindingForOption(cmbController, _BindingData.Controllers, "CurrentController", "Display", {"ControlComponent", "UIController", "Actuator"})

        ' A product sub-item locks option 1 and enables the other five; otherwise only option 1 is
        ' enabled and the rest keep their current state.
        If _BindingData.IsProductSubItem Then
            cmbOption1.Enabled = False
            cmbOption2.Enabled = True
            cmbOption3.Enabled = True
            cmbOption4.Enabled = True
            cmbOption5.Enabled = True
            cmbOption6.Enabled = True
        Else
            cmbOption1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Passes Nothing for the label and visibility binding, so only the value binding and columns
    ''' are set up.
    ''' </summary>
    Private Sub initDatabindingForOption(Of T)(comboControl As DevExpress.XtraEditors.LookUpEdit, dataSource As List(Of T), currentBinding As String, displayProperty As String, tableProperties As String())
        initDatabindingForOption(Nothing, comboControl, dataSource, currentBinding, Nothing, displayProperty, tableProperties)
    End Sub

    Private Sub initDatabindingForOption(Of T)(labelControl As System.Windows.Forms.Control, comboControl As DevExpress.XtraEditors.LookUpEdit, dataSource As List(Of T), currentBinding As String, visibleBinding As String, displayProperty As String, tableProperties As String())

        ' The combo stays hidden while it is rebuilt and is shown again at the end.
        comboControl.Visible = False
        comboControl.DataBindings.Clear()

        ' Disabled combos keep black text on white so locked values stay legible.
        comboControl.Properties.AppearanceDisabled.BackColor = Color.White
        comboControl.Properties.AppearanceDisabled.ForeColor = Color.Black
        comboControl.Properties.AppearanceDisabled.Options.UseBackColor = True

        comboControl.Properties.DataSource = dataSource
        ' The generated columns are discarded, so only the listed fields and the display field
        ' appear.
        comboControl.Properties.PopulateColumns()
        comboControl.Properties.Columns.Clear()

        ' A header appears only with several columns; {"Description"} shows none, and the three
        ' controller fields show one.
        comboControl.Properties.ShowHeader = tableProperties.Count > 1
        For Each prop As String In tableProperties
            Dim column = New DevExpress.XtraEditors.Controls.LookUpColumnInfo(prop)
            comboControl.Properties.Columns.Add(column)
            ' Each column caption is translated using its field name as the key.
            column.Caption = If(IsDisposed, String.Empty, _TranslationService.Translate(column.FieldName))
        Next

        ' The display field is needed as DisplayMember but is hidden from the drop-down list.
        comboControl.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(displayProperty))
        comboControl.Properties.Columns(displayProperty).Visible = False

        ' With DataSourceUpdateMode.Never this binding only pushes values into the combo; writing
        ' back happens in the EditValueChanged handlers through setComboValue.
        comboControl.DataBindings.Add(PROPERTY_EDIT_VALUE, _BindingData, currentBinding, False, DataSourceUpdateMode.Never)
        comboControl.Properties.DisplayMember = displayProperty
        comboControl.Properties.DropDownRows = dataSource.Count

        If visibleBinding IsNot Nothing Then
            comboControl.DataBindings.Add(PROPERTY_VISIBLE, _BindingData, visibleBinding, False, DataSourceUpdateMode.Never)

            If labelControl IsNot Nothing Then
                labelControl.DataBindings.Clear()
                ' The label binds through _BindingSource while the combo binds to _BindingData
                ' directly; both read the same visibility property.
                labelControl.DataBindings.Add(PROPERTY_VISIBLE, _BindingSource, visibleBinding)
            End If
        End If

        comboControl.Visible = True
    End Sub


    Private Sub AdjustLayout()
        ' The control fills its parent; the anchor still applies if docking is later removed.
        Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Runs only for disposing True. Setting _BindingData to Nothing detaches the WithEvents
    ''' handler, and RemoveSubscriber stops language messages from reaching this control.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        If Not disposing Then
            Exit Sub
        End If

        If _BindingSource IsNot Nothing Then
            _BindingSource.Dispose()
            _BindingSource = Nothing
        End If

        _BindingData = Nothing

        If (_NotificationService IsNot Nothing) Then
            _NotificationService.RemoveSubscriber(Me)
            _NotificationService = Nothing
        End If

        _TranslationService = Nothing
    End Sub
End Class
