' Builds a two-field input panel, one field for diameter and one for circular length, each docked
' into its own host panel and indexed by eFields. RefreshBindings attaches a
' Dimension4CircularPanelBindingData object and binds each field's valid items, selected min/max
' value, fixed flag and title to it in read-only mode. Values travel back to the data only through
' the Validated and Click handlers, which write the value or fixed flag for the field that raised
' the event. Outside the development environment, the constructor also subscribes to language and
' system-of-units messages, and a language change re-translates every field text.
' CreateInputFields must run before RefreshBindings, because the binding code indexes
' txtInputFields(0) and txtInputFields(1) directly.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange

Public Class Dimension4CircularPanel
    Implements IDimensionPanel

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(Dimension4CircularPanel).FullName)
    Private Shared ReadOnly LogType As String = "Dimension4CircularPanel"
    ''' <summary>
    ''' The values double as indexes into txtInputFields (Diameter = 0, CircularLength = 1), and
    ''' each name becomes the tag string of its field.
    ''' </summary>
    Public Enum eFields
        Diameter
        CircularLength
    End Enum

    ''' <summary>
    ''' Replaced on every RefreshBindings; the Validated and Click handlers write into it, so they
    ''' assume a refresh has already run.
    ''' </summary>
    Private _bindingData As Dimension4CircularPanelBindingData
    Private _bindingSource As BindingSource
    Private myRessourcesDisposed As Boolean = False
    ''' <summary>
    ''' Holds one InputField per eFields value, in enum order, created once in CreateInputFields.
    ''' </summary>
    Private txtInputFields() As InputField

#Region "Constructors and destructors"
    Sub New()
        InitializeComponent()

        CreateInputFields()

        ' Service lookup is skipped when InDevelopmentEnvironment is true, so no service locator
        ' is needed in that case.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim _notificationService As CYSADEX.Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)()
            If _notificationService IsNot Nothing Then
                _notificationService.AddSubscriber(Of CYSADEX.Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)
                _notificationService.AddSubscriber(Of CYSADEX.Core.SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
            End If
        End If
    End Sub

    Private Sub CreateInputFields()
        Dim RangeEnums() As String = {"Nominal size Max.",
                                      "Length Max."}
        ' Sizing from RangeEnums gives an upper bound of 1, so two fields; Labels, AllowedTextsS
        ' and AllowedTextsH are read with the same index and must keep this length and order.
        ReDim txtInputFields(RangeEnums.Length - 1)

        'The Sizes to be set in percent
        Dim sizeTypes() As SizeType = {SizeType.Percent,
                                       SizeType.Percent,
                                       SizeType.Percent,
                                       SizeType.Percent}
        'The Percentages for the Sizes in %
        Dim sizeTypePercents() As Integer = {25, 10, 20, 15}

        Dim strTag As String
        Dim Labels() As String = New String() {"Nominal size Max.",
                                               "Length Max."}
        Dim AllowedTextsS() As String = New String() {"d ≤",
                                                      "l ≤"}
        Dim AllowedTextsH() As String = New String() {"N. size ≤",
                                                      "Length ≤"}

        Dim translationService As CYSADEX.Core.ITranslatingService = Nothing
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        End If

        ' The unit set is read once and shared by both fields.
        Dim _dimensionUnits = GetMetricShortCut()

        For i = 0 To txtInputFields.Length - 1
            ' For example, i = 0 gives the tag "Diameter" and i = 1 gives "CircularLength".
            strTag = CType(i, eFields).ToString
            Select Case i
                Case eFields.Diameter
                    txtInputFields(i) = New InputField(strTag,
                                                       InputField.eInputFieldStyle.Min_Max_ValueComboBoxNew,
                                                       _dimensionUnits,
                                                       clsUnits.eUnit.Length_mm,
                                                       sizeTypePercents,
                                                       sizeTypes)

                    ' Each field is placed in its own host panel, so the two never share a
                    ' container.
                    txtInputFields(i).Parent = pnlNominalSize
                Case eFields.CircularLength
                    txtInputFields(i) = New InputField(strTag,
                                                       InputField.eInputFieldStyle.Min_Max_ValueComboBoxNew,
                                                       _dimensionUnits,
                                                       clsUnits.eUnit.Length_mm,
                                                       sizeTypePercents,
                                                       sizeTypes)

                    txtInputFields(i).Parent = pnlLength
            End Select

            ' In the development environment the fields are only created and parented, with no
            ' docking, texts or event handlers.
            If Not EnvironmentHelper.InDevelopmentEnvironment Then
                With txtInputFields(i)
                    .Dock = System.Windows.Forms.DockStyle.Top
                    .BringToFront()
                    .Text = String.Format("txtInputFields({0})", i)
                    .Name = "txtInputFields" & i
                    ' Tag keeps the untranslated English label, so OnLanguageChanged can translate
                    ' it again into any later language.
                    .Tag = Labels(i)

                    'Für Titel zuständig
                    .Titel = translationService.Translate(Labels(i))
                    'muss unbedingt so reihenfolge festgelegt sein von language enum im eingabefeld
                    .AllowedTexts(InputField.eTextMode.Symbol) = AllowedTextsS(i)
                    ' Only the symbol text stays untranslated; the language and title modes go
                    ' through the translation service, e.g. "N. size ≤" for field 0.
                    .AllowedTexts(InputField.eTextMode.LCLanguage) = translationService.Translate(AllowedTextsH(i))
                    .AllowedTexts(InputField.eTextMode.Title) = translationService.Translate(Labels(i))

                    .Padding = New Padding(0)
                    .Margin = New Padding(0)
                    .InnerPadding = New Padding(0)
                    .InnerMargin = New Padding(0)

                    .CheckBoxText = translationService.Translate("Fix")

                    ' Validated pushes the selected value into the binding data and Click pushes
                    ' the checkbox state; the bindings themselves never write back.
                    AddHandler .Validated, AddressOf Me.txtInputFields_Validated
                    AddHandler .Click, AddressOf Me.txtInputFields_Click
                End With
            End If
        Next

    End Sub
    ''' <summary>
    ''' Outside the development environment the unit set comes from the system-of-units shortcut in
    ''' the settings service's unsaved units settings; otherwise a fixed shortcut is used.
    ''' </summary>
    Private Shared Function GetMetricShortCut() As clsUnits
        Dim _dimensionUnits As clsUnits
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim _settings As CYSADEX.Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            Dim _shortcut As String = _settings.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
            _dimensionUnits = New clsUnits(_shortcut)
        Else
            'so geht es auch mit Win-Form-Designer
            _dimensionUnits = New clsUnits("DE_m3ph")
        End If
        Return _dimensionUnits
    End Function
#End Region

#Region "Create Binding and other functions"
    ''' <summary>
    ''' The cast throws InvalidCastException if dataBinding is not a
    ''' Dimension4CircularPanelBindingData. The steps run in this order: source, handler, bindings,
    ''' then texts.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As IDimensionPanelBindingData) Implements IDimensionPanel.RefreshBindings
        If _bindingData IsNot Nothing Then
            ' A freshly built delegate still unsubscribes the earlier one, because VB delegate
            ' equality compares target and method.
            RemoveHandler _bindingData.PropertyChanged, New System.ComponentModel.PropertyChangedEventHandler(AddressOf OnBindingDataChanged)
        End If
        _bindingData = CType(dataBinding, Dimension4CircularPanelBindingData)
        initDatabinding()
        initEventhandlers()
        addDatabindings()
        initGui()
    End Sub

    Private Sub initEventhandlers()
        ' Removing before adding keeps exactly one subscription, even when the same data object is
        ' refreshed twice.
        RemoveHandler _bindingData.PropertyChanged, New System.ComponentModel.PropertyChangedEventHandler(AddressOf OnBindingDataChanged)
        AddHandler _bindingData.PropertyChanged, New System.ComponentModel.PropertyChangedEventHandler(AddressOf OnBindingDataChanged)
    End Sub

    Private Sub initDatabinding()
        _bindingSource = New BindingSource()
        _bindingSource.DataSource = _bindingData
    End Sub

    Private Sub addDatabindings()
        'Diameter
        With txtInputFields(0)
            ' Clearing first lets a repeated refresh rebind; WinForms throws when the same control
            ' property is bound twice.
            .DataBindings.Clear()
            ' DataSourceUpdateMode.Never makes each binding one-way from data to control; the
            ' event handlers below do the write-back.
            .DataBindings.Add(New Binding("ValidItems", _bindingData, "ValidDiameterValues", False, DataSourceUpdateMode.Never))
            .DataBindings.Add(New Binding("cmbMinMaxValue", _bindingData, "DiameterMinMaxValue", False, DataSourceUpdateMode.Never))
            .DataBindings.Add(New Binding("Checked", _bindingData, "DiameterIsFixed", False, DataSourceUpdateMode.Never))
            .DataBindings.Add(New Binding("Titel", _bindingData, "DiameterLabel", False, DataSourceUpdateMode.Never))
        End With

        'CircularLength
        With txtInputFields(1)
            .DataBindings.Clear()
            .DataBindings.Add(New Binding("ValidItems", _bindingData, "ValidCircularLengthValues", False, DataSourceUpdateMode.Never))
            .DataBindings.Add(New Binding("cmbMinMaxValue", _bindingData, "CircularLengthMinMaxValue", False, DataSourceUpdateMode.Never))
            .DataBindings.Add(New Binding("Checked", _bindingData, "CircularLengthIsFixed", False, DataSourceUpdateMode.Never))
            .DataBindings.Add(New Binding("Titel", _bindingData, "CircularLengthLabel", False, DataSourceUpdateMode.Never))
        End With

    End Sub

    Private Sub initGui()
        SetTranslatedTexts()

    End Sub

    Private Sub OnBindingDataChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Dim propName As String = e.PropertyName
    End Sub

    Private Sub txtInputFields_Validated(Sender As Object, e As System.EventArgs)
        ' Array.IndexOf returns -1 for a sender not in the array, so no case matches and nothing
        ' is written.
        Dim iFieldIndex As eFields = Array.IndexOf(txtInputFields, Sender)

        Select Case iFieldIndex
            Case eFields.Diameter
                ' Only the value currently shown in the min/max combo is copied; its check state
                ' is handled by the Click handler.
                _bindingData.Diameter = txtInputFields(iFieldIndex).cmbMinMaxValue.Value
            Case eFields.CircularLength
                _bindingData.CircularLength = txtInputFields(iFieldIndex).cmbMinMaxValue.Value
        End Select

    End Sub

    Private Sub txtInputFields_Click(Sender As Object, e As System.EventArgs)
        Dim iFieldIndex As eFields = Array.IndexOf(txtInputFields, Sender)

        Select Case iFieldIndex
            Case eFields.Diameter
                ' The checkbox state is read on each click, after the control has updated it, and
                ' stored as the fixed flag of that field.
                _bindingData.DiameterIsFixed = txtInputFields(iFieldIndex).Checked
            Case eFields.CircularLength
                _bindingData.CircularLengthIsFixed = txtInputFields(iFieldIndex).Checked
        End Select
    End Sub

    ''' <summary>
    ''' The getter reads only the diameter field, while the setter sets both, so the two stay in
    ''' step as long as they are changed through this property.
    ''' </summary>
    Public Property Enabled As Boolean
        Get
            Return txtInputFields(eFields.Diameter).Enabled
        End Get
        Set(value As Boolean)
            txtInputFields(eFields.Diameter).Enabled = value
            txtInputFields(eFields.CircularLength).Enabled = value
        End Set
    End Property
#End Region

#Region "GUI Texte and other events"
    Private Sub SetTranslatedTexts()
        Dim ts As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        ' The translated word is followed by a fixed millimetre suffix that is added after
        ' translation.
        InputDimension.Text = ts.Translate("Size")
        InputDimension.Text &= " [mm]"
    End Sub

    ''' <summary>
    ''' Symbol texts are left as set in CreateInputFields; only the language-dependent texts, the
    ''' titles and the checkbox caption are translated again.
    ''' </summary>
    Private Sub OnLanguageChanged(ByVal message As CYSADEX.Core.LanguageChangedMessage)
        SetTranslatedTexts()
        Dim ts As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        ' Same order and length as AllowedTextsH in CreateInputFields.
        Dim AllowedTextsH() As String = New String() {"N. size ≤",
                                                      "Length ≤"}
        For i = 0 To txtInputFields.Length - 1
            With txtInputFields(i)
                ' The title is bound to the Max./Exact label, so a bound field reads it again.
                If .DataBindings("Titel") IsNot Nothing Then .DataBindings("Titel").ReadValue() Else .Titel = ts.Translate(CStr(.Tag))
                ' AllowedTextsH(i) must pair with field i, so the indexes here follow the eFields
                ' order.
                .AllowedTexts(InputField.eTextMode.LCLanguage) = ts.Translate(AllowedTextsH(i))
                .AllowedTexts(InputField.eTextMode.Title) = ts.Translate(CStr(.Tag))
                .CheckBoxText = ts.Translate("Fix")
            End With
        Next
    End Sub

    Private Sub OnSystemOfUnitsChanged(ByVal message As CYSADEX.Core.SystemOfUnitsChangedMessage)

    End Sub
#End Region

End Class
