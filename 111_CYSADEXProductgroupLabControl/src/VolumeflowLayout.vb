' Shows the volume-flow inputs of a lab control in a two-page tab control, with a variable page
' and a constant page, and keeps them in step with an ILabControlBindingData object. InitGui
' rebuilds the tab control and then replays one property change and one language change. Each page
' switch disposes the inputs of the other page and creates fresh ones on the selected page, and
' whether Series is "TVM" decides which set is built. An edited value passes through Validating,
' which checks its order against the other fields and asks the binding data whether results stay
' valid; only then does Validated write it back. Property changes from the binding data push page
' enablement, selection, values and ranges into the controls and then raise Recalculate.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core
Imports System.ComponentModel
Imports CYSADEX.Core.Services.UI
Imports Tools.Interchange

Partial Class VolumeflowLayout
    Inherits XtraUserControl
    Implements IVolumeflowControl

    ''' <summary>
    ''' Rebuilt on each InitGui call. Every input's data bindings point to it, so it must exist
    ''' before HandleChangedTabPage creates the inputs.
    ''' </summary>
    Private _BindingSource As BindingSource
    ''' <summary>
    ''' WithEvents routes its PropertyChanged to OnBindingDataPropertyChanged, and assigning a new
    ''' object moves that subscription to the new object.
    ''' </summary>
    Private WithEvents _BindingData As ILabControlBindingData

    Private _TranslationService As ITranslatingService
    Private WithEvents _NotificationService As INotificationService

    ''' <summary>
    ''' True from SelectedPageChanging until SelectedPageChanged has finished. While it is set,
    ''' CheckMinMaxVolumeFlow accepts any value and OnBindingDataPropertyChanged rebuilds the inputs
    ''' of the selected page.
    ''' </summary>
    Private tabIsChanging As Boolean = False

    ''' <summary>
    ''' Recreated by InitVolumeFlowTabControl together with the two pages below, which it owns.
    ''' </summary>
    Private WithEvents _VolumeFlowTabControl As XtraTabControl
    Private _VariableVolumeflowTabPage As XtraTabPage
    Private _ConstantVolumeflowTabPage As XtraTabPage

    ''' <summary>
    ''' HandleChangedTabPage creates fields 1 and 3 on the variable page for every series, 4 and 5
    ''' only for TVM, and 2 only for other series. A field is Nothing before it is first created and
    ''' after DeinitInputControl.
    ''' </summary>
    Private WithEvents _InputVolumeFlow1 As InputControl
    Private WithEvents _InputVolumeFlow2 As InputControl
    Private WithEvents _InputVolumeFlow3 As InputControl
    Private WithEvents _InputVolumeFlow4 As InputControl

    ''' <summary>
    ''' The constant field lives only on the constant page and is disposed whenever the variable
    ''' page is built.
    ''' </summary>
    Private WithEvents _InputVolumeFlow5 As InputControl
    Private WithEvents _InputVolumeFlowConstant As InputControl

    ''' <summary>
    ''' Raised at the end of every OnBindingDataPropertyChanged call, including the one InitGui
    ''' replays.
    ''' </summary>
    Friend Event Recalculate() Implements IVolumeflowControl.Recalculate

    ''' <summary>
    ''' Only stores the dependencies and subscribes to language changes; no tab control or input
    ''' exists until InitGui runs. When notification is Nothing, tab texts come only from the
    ''' translation done as pages are created.
    ''' </summary>
    Public Sub New(bindingData As ILabControlBindingData, translation As ITranslatingService, notification As INotificationService)

        InitializeComponent()
        Me.Anchor = CType(AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top, AnchorStyles)
        Me.Dock = DockStyle.Fill

        _TranslationService = translation
        _NotificationService = notification
        If _NotificationService IsNot Nothing Then
            _NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        End If

        _BindingData = bindingData

    End Sub

    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            ' The tab header is shown exactly when HasConstantVolumeFlowPage is True (see
            ' ShowTabHeader in InitVolumeFlowTabControl), which adds four to the height.
            If Not _BindingData.HasConstantVolumeFlowPage Then
                Return 74
            Else
                Return 78 'Higher because of TabPane
            End If
        End Get
    End Property

    ''' <summary>
    ''' One validator serves all six inputs, in this order: compare with the stored value, check
    ''' ordering against neighbours, then ask WouldHaveValidResults. The first failure cancels the
    ''' event, which keeps focus in the field and stops its Validated handler from writing the value
    ''' back.
    ''' </summary>
    Private Sub _InputControl_Validating(sender As Object, e As CancelEventArgs) Handles _InputVolumeFlow1.Validating, _InputVolumeFlow2.Validating, _InputVolumeFlow3.Validating, _InputVolumeFlow4.Validating, _InputVolumeFlow5.Validating, _InputVolumeFlowConstant.Validating
        ' Another handler already rejected the value, so its error text stays.
        If e.Cancel Then Return

        Dim checkField As InputControl = DirectCast(sender, InputControl)
        Dim changedVariableType As LabControlBindingDataBase.ChangedField = GetChangedValueType(checkField)
        ' Example: editing _InputVolumeFlow2 maps to NONE, GetOldValue returns NaN, and so only an
        ' empty entry counts as unchanged here.
        Dim oldValue As Double = GetOldValue(changedVariableType)
        Dim newValue As Double = checkField.EditValueAsInternalUnit
        ' Double.Equals treats NaN as equal to NaN. An unchanged value, including a field left
        ' empty, skips every check and clears any error text an earlier value left.
        If oldValue.Equals(newValue) Then
            checkField.ErrorTextID = String.Empty
            Return
        End If

        ' When this fails, CheckMinMaxVolumeFlow has already set the error text.
        e.Cancel = Not CheckMinMaxVolumeFlow(checkField, newValue)

        ' Handle other checks
        If Not e.Cancel Then
            ' Asks the binding data whether the proposed value would still produce results. The
            ' error text is translated only while this control is not disposed.
            If Not _BindingData.WouldHaveValidResults(changedVariableType, newValue, False) Then
                e.Cancel = True
                checkField.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate("No VFC for this value"))
                Exit Sub
            End If

            ' Every check passed, so an error left by an earlier rejected value is cleared.
            checkField.ErrorTextID = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Each Validated handler copies one control's InternalValue into the binding property that
    ''' InitInputControlDataBinding binds to that control. It runs only when Validating was not
    ''' cancelled.
    ''' </summary>
    Private Sub _InputVolumeFlow1_Validated(sender As Object, e As EventArgs) Handles _InputVolumeFlow1.Validated
        _BindingData.VolumeFlowMin = _InputVolumeFlow1.InternalValue
    End Sub

    Private Sub _InputVolumeFlow2_Validated(sender As Object, e As EventArgs) Handles _InputVolumeFlow2.Validated
        _BindingData.VolumeFlow2 = _InputVolumeFlow2.InternalValue
    End Sub

    Private Sub _InputVolumeFlow3_Validated(sender As Object, e As EventArgs) Handles _InputVolumeFlow3.Validated
        _BindingData.VolumeFlowMax = _InputVolumeFlow3.InternalValue
    End Sub

    Private Sub _InputVolumeFlow4_Validated(sender As Object, e As EventArgs) Handles _InputVolumeFlow4.Validated
        ' Fields 4 and 5 hold the cold pair and are created only for the TVM series.
        _BindingData.VolumeFlowMinCold = _InputVolumeFlow4.InternalValue
    End Sub

    Private Sub _InputVolumeFlow5_Validated(sender As Object, e As EventArgs) Handles _InputVolumeFlow5.Validated
        _BindingData.VolumeFlowMaxCold = _InputVolumeFlow5.InternalValue
    End Sub

    ''' <summary>
    ''' Although validation treats this field as VOLUME_FLOW_MAX, its value is stored in
    ''' VolumeFlowConstant.
    ''' </summary>
    Private Sub _InputVolumeFlowConstant_Validated(sender As Object, e As EventArgs) Handles _InputVolumeFlowConstant.Validated
        _BindingData.VolumeFlowConstant = _InputVolumeFlowConstant.InternalValue
    End Sub

    Private Sub _VolumeFlowTabControl_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles _VolumeFlowTabControl.SelectedPageChanged

        ' Runs while tabIsChanging is still True, so property changes raised during the rebuild
        ' see a switch in progress; the flag is cleared only afterwards.
        HandleChangedTabPage(e.Page)
        tabIsChanging = False
    End Sub

    Private Sub _VolumeFlowTabControl_SelectedPageChanging(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles _VolumeFlowTabControl.SelectedPageChanging
        tabIsChanging = True
    End Sub

    ''' <summary>
    ''' The property name is never read, so any change, and InitGui's replay with an empty name,
    ''' refreshes everything below. Without a constant page this handler only raises Recalculate.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _BindingData.PropertyChanged

        If _BindingData.HasConstantVolumeFlowPage Then

            With _BindingData
                _VariableVolumeflowTabPage.PageEnabled = .IsVariableVolumeFlowPageEnabled
                _ConstantVolumeflowTabPage.PageEnabled = .IsConstantVolumeFlowPageEnabled
            End With

            If _BindingData.HasControlModeOption Then ' When ControlModeOption is enabled, control the pane selection
                If _BindingData.ConstantVolumeFlow Then
                    ' The selection is moved to match ConstantVolumeFlow, and only when the
                    ' opposite page is currently selected.
                    If _VolumeFlowTabControl.SelectedTabPage IsNot Nothing AndAlso _VolumeFlowTabControl.SelectedTabPage.Equals(_VariableVolumeflowTabPage) Then
                        _VolumeFlowTabControl.SelectedTabPage = _ConstantVolumeflowTabPage
                    End If
                Else
                    If _VolumeFlowTabControl.SelectedTabPage IsNot Nothing AndAlso _VolumeFlowTabControl.SelectedTabPage.Equals(_ConstantVolumeflowTabPage) Then
                        _VolumeFlowTabControl.SelectedTabPage = _VariableVolumeflowTabPage
                    End If

                End If
            End If

            ' If selecteditem was changed as a result above change the tab pages.
            If tabIsChanging Then
                ' tabIsChanging is True here only between a SelectedPageChanging and its
                ' SelectedPageChanged, so the inputs of the newly selected page are built now.
                HandleChangedTabPage(_VolumeFlowTabControl.SelectedTabPage)
            End If

            With _BindingData
                ' Values and ranges are pushed after any rebuild, so they reach freshly created
                ' controls. SetInputControlValues skips fields that are Nothing, such as field 1
                ' while the constant page is selected.
                SetInputControlValues(_InputVolumeFlow1, .VolumeFlowMin, .V1RangeMin, .V1RangeMax)
                SetInputControlValues(_InputVolumeFlow3, .VolumeFlowMax, .V3RangeMin, .V3RangeMax)
                ' Field 2 gets only its value; its min and max stay as InitInputControl took them
                ' from the order-code option.
                If _InputVolumeFlow2 IsNot Nothing Then _InputVolumeFlow2.InternalValue = .VolumeFlow2
                ' For TVM device,the minimum of Vmax is Vmin instead of ZERO.
                If _BindingData.Series = "TVM" Then
                    SetInputControlValues(_InputVolumeFlow4, .VolumeFlowMinCold, .V4RangeMin, .V4RangeMax) ' Vmin
                    SetInputControlValues(_InputVolumeFlow5, .VolumeFlowMaxCold, .V5RangeMin, .V5RangeMax) ' Vmax
                    ' For TVM the constant field shares field 5's range; for other series it uses
                    ' field 3's range.
                    SetInputControlValues(_InputVolumeFlowConstant, .VolumeFlowConstant, .V5RangeMin, .V5RangeMax)
                Else
                    SetInputControlValues(_InputVolumeFlowConstant, .VolumeFlowConstant, .V3RangeMin, .V3RangeMax)
                End If
            End With
        End If
        RaiseEvent Recalculate()
    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' The message is not read, which lets InitGui pass Nothing. Without a constant page the
        ' header is hidden, so the tab texts are not updated.
        If IsDisposed OrElse Not _BindingData.HasConstantVolumeFlowPage Then
            Return
        End If

        ' Update the text for the tab pages
        _VariableVolumeflowTabPage.Text = _TranslationService.Translate("Variable")
        _ConstantVolumeflowTabPage.Text = _TranslationService.Translate("Constant")
    End Sub
    ''' <summary>
    ''' Reload all values in the user interface
    ''' </summary>
    Friend Sub InitGui()
        ' The previous source is disposed before it is replaced, and every binding made afterwards
        ' attaches to the new one.
        _BindingSource?.Dispose()
        _BindingSource = New BindingSource With {.DataSource = _BindingData}

        ' Order matters: the source exists before the tab control builds inputs bound to it, and
        ' the replayed property change then fills the new inputs with current values and ranges.
        InitVolumeFlowTabControl()
        OnBindingDataPropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))
        OnLanguageChanged(Nothing)

    End Sub

    ''' <summary>
    ''' Reload all values in the user interface
    ''' </summary>
    Private Sub InitGuiLayout() Implements ILayoutComponent.InitGui
        ' Entry point for ILayoutComponent; delegates to the parameterless InitGui.
        InitGui()
    End Sub

    ''' <summary>
    ''' Set the binding and reload all values in the user interface
    ''' </summary>
    ''' <param name="binding"></param>
    Friend Sub InitGui(binding As ILabControlBindingData)
        ' Assigning the WithEvents field moves the PropertyChanged subscription to the new object
        ' before the rebuild starts.
        _BindingData = binding
        InitGui()
    End Sub

    ''' <summary>
    ''' Set the binding and reload all values in the user interface
    ''' </summary>
    ''' <param name="binding"></param>
    Private Sub InitGuiBinding(binding As ILabControlBindingData) Implements IVolumeflowControl.InitGui
        InitGui(binding)
    End Sub

    Private Sub ResetInvalidInputData(ByRef value As Double, ByVal field As InputControl)
        If If(Double.IsNaN(value), Double.NaN, System.Math.Round(value, field.DecimalPlaces)) <> field.EditValueAsInternalUnit OrElse value <> field.InternalValue Then
            value = Double.NaN
        End If
    End Sub

    ''' <summary>
    ''' Tears down the tab control and both pages, builds new ones, restores page enablement and
    ''' selection from the binding data, then creates the inputs of the selected page.
    ''' </summary>
    Private Sub InitVolumeFlowTabControl()
        If _VolumeFlowTabControl IsNot Nothing Then
            _VolumeFlowTabControl.Dispose()
            _VolumeFlowTabControl = Nothing
        End If
        If _VariableVolumeflowTabPage IsNot Nothing Then
            _VariableVolumeflowTabPage.Dispose()
            _VariableVolumeflowTabPage = Nothing
        End If
        If _ConstantVolumeflowTabPage IsNot Nothing Then
            _ConstantVolumeflowTabPage.Dispose()
            _ConstantVolumeflowTabPage = Nothing
        End If
        ' HandleChangedTabPage compares these page names to decide ConstantVolumeFlow.
        _VariableVolumeflowTabPage = CreateTabPage("variablePane", "Variable")
        _ConstantVolumeflowTabPage = CreateTabPage("constantPane", "Constant")

        'begin XtraTabControl
        Dim newVolumeFlowTabControl As XtraTabControl = New XtraTabControl()
        With newVolumeFlowTabControl
            .TabPages.AddRange(New XtraTabPage() {_VariableVolumeflowTabPage, _ConstantVolumeflowTabPage})
            .Parent = Me
            .BorderStylePage = BorderStyles.NoBorder
            .Dock = System.Windows.Forms.DockStyle.Fill
            .LookAndFeel.UseDefaultLookAndFeel = True
            .Name = "flowTabPane"
            .TabIndex = 30
            ' The header appears only when both pages are offered; otherwise the tab control is
            ' drawn flat and borderless, as a plain container.
            .ShowTabHeader = If(_BindingData.HasConstantVolumeFlowPage, DefaultBoolean.True, DefaultBoolean.False)
            If Not _BindingData.HasConstantVolumeFlowPage Then
                .PaintStyleName = "Flat"
                .BorderStyle = BorderStyles.NoBorder
            End If
            .TabStop = False
        End With
        ' The WithEvents field is assigned only after setup, so adding pages and configuring the
        ' control above does not reach this control's tab-change handlers.
        _VolumeFlowTabControl = newVolumeFlowTabControl
        ' Restore the enabled/disabled on the tabs in MVC
        With _BindingData
            If _VariableVolumeflowTabPage IsNot Nothing Then
                _VariableVolumeflowTabPage.PageEnabled = .IsVariableVolumeFlowPageEnabled
            End If
            If _ConstantVolumeflowTabPage IsNot Nothing Then
                _ConstantVolumeflowTabPage.PageEnabled = .IsConstantVolumeFlowPageEnabled
                ' When ConstantVolumeFlow is False, the selection is left as the tab control set
                ' it.
                If _BindingData.ConstantVolumeFlow Then
                    _VolumeFlowTabControl.SelectedTabPage = _ConstantVolumeflowTabPage
                End If
            End If
        End With

        ' Builds the inputs of whichever page is selected; HandleChangedTabPage returns early when
        ' no page is selected.
        HandleChangedTabPage(_VolumeFlowTabControl.SelectedTabPage)
    End Sub

    ''' <summary>
    ''' Each page gets a thin top strip, 2 high when the header is shown and 0 otherwise, plus a
    ''' fill panel. The inputs are later parented to the page itself, not to these panels.
    ''' </summary>
    Private Function CreateTabPage(name As String, text As String) As XtraTabPage
        Dim xtraTabPage As XtraTabPage = New XtraTabPage With {
            .Name = name,
            .Padding = New Padding(0),
            .Size = New System.Drawing.Size(420, 95)}
        ' Once this control is disposed, the translation service is not called and the text stays
        ' empty.
        xtraTabPage.Text = If(IsDisposed, String.Empty, _TranslationService.Translate(text))

        Dim htmlLine As GroupControl = New GroupControl
        xtraTabPage.Controls.Add(htmlLine)
        With htmlLine
            .BorderStyle = BorderStyles.NoBorder
            .Dock = DockStyle.Top
            .BackColor = CysadexSkinManager.ControlColor()
            .Height = If(_BindingData.HasConstantVolumeFlowPage, 2, 0)
        End With
        Dim inControlsGroup As GroupControl = New GroupControl
        xtraTabPage.Controls.Add(inControlsGroup)
        With inControlsGroup
            .BorderStyle = BorderStyles.NoBorder
            .Dock = DockStyle.Fill
            .BackColor = CysadexSkinManager.ControlColor()
        End With
        Return xtraTabPage
    End Function

    ''' <summary>
    ''' ByRef sets the caller's field itself to Nothing, and the Nothing checks in
    ''' SetInputControlValues and OnBindingDataPropertyChanged rely on that.
    ''' </summary>
    Private Sub DeinitInputControl(ByRef inputControl As InputControl)
        If inputControl Is Nothing Then
            Return
        End If
        inputControl.Dispose()
        inputControl = Nothing
    End Sub
    ''' <summary>
    ''' Replaces the control in the given field with a new one configured from the order-code option
    ''' chosen by partKey and optionKey. The option's current signature gives the starting value and
    ''' its range gives min and max, while the name decides which binding members are bound.
    ''' </summary>
    Private Sub InitInputControl(ByRef inputControl As InputControl, name As String, partKey As String, optionKey As String, tabIndex As Integer, parent As Control)
        Dim iocOption As IOrderCodeOption = _BindingData.OrderCodeOption(partKey, optionKey)
        ' An empty or missing value becomes NaN and shows as the blank NoValueProvidedText.
        ' Double.Parse reads other text with the current culture and throws on text it cannot
        ' parse.
        Dim value As String = iocOption.CurrentSignature.GetValue(Of String)()

        If inputControl IsNot Nothing Then
            inputControl.Dispose()
            inputControl = Nothing
        End If
        inputControl = New InputControl()

        With inputControl
            ' Widens the range display by 10 over the control's default width.
            .RangeWidth = .RangeWidth + 10
            .Name = name
            .Parent = parent
            .Dock = DockStyle.Top
            .Unit = clsUnits.eUnit.STANDARD
            .IsOptional = True
            .NoValueProvidedText = " "
            .InternalValue = If(String.IsNullOrEmpty(value), Double.NaN, Double.Parse(value))
            .MinValue = iocOption.Range.Min
            .MaxValue = iocOption.Range.Max
            ' The constant field never accepts zero; the other fields follow the option's
            ' ZeroAllowed.
            .ZeroAllowed = If(inputControl.Name = "_InputVolumeFlowConstant", False, iocOption.Range.ZeroAllowed)
            .RangeIsVisible = True
            .Padding = LabControlLayout.DEFAULT_IN_GROUP_PADDING
            .Tag = iocOption
            .TabIndex = tabIndex
            .TabStop = True
            .BackColor = CysadexSkinManager.ControlColor()
            .IsOptional = True
            .BringToFront()
            .LabelMargin = New Padding(0, 3, 0, 0)
            ' The name picks the binding members. The constant field binds only its value and
            ' enabled state, and only when a constant page exists.
            Select Case .Name
                Case "_InputVolumeFlow1"
                    InitInputControlDataBinding(inputControl, "V1Visible", "V1Titel", "VolumeFlowMin", "V1Enabled")
                Case "_InputVolumeFlow2"
                    InitInputControlDataBinding(inputControl, "V2Visible", "V2Titel", "VolumeFlow2", "V2Enabled")
                Case "_InputVolumeFlow3"
                    InitInputControlDataBinding(inputControl, "V3Visible", "V3Titel", "VolumeFlowMax", "V3Enabled")
                Case "_InputVolumeFlow4"
                    InitInputControlDataBinding(inputControl, "V4Visible", "V4Titel", "VolumeFlowMinCold", "V4Enabled")
                Case "_InputVolumeFlow5"
                    InitInputControlDataBinding(inputControl, "V5Visible", "V5Titel", "VolumeFlowMaxCold", "V5Enabled")
                Case "_InputVolumeFlowConstant"
                    ' Only for Constant Volume Flow Tab Page
                    If (_BindingData.HasConstantVolumeFlowPage) Then
                        InitInputControlDataBinding(inputControl, String.Empty, String.Empty, "VolumeFlowConstant", "VolumeFlowConstantEnabled")
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Earlier bindings are cleared first so a control is never bound twice, and an empty member
    ''' name skips that property. InternalValue is bound with DataSourceUpdateMode.Never, so the
    ''' control only reads it; the Validated handlers write values back.
    ''' </summary>
    Private Sub InitInputControlDataBinding(ByRef ic As InputControl, visibleDataMember As String, labelIdDataMember As String, internalValueDataMember As String, enabledDataMember As String)
        With ic.DataBindings
            .Clear()
            If Not String.IsNullOrEmpty(visibleDataMember) Then .Add("Visible", _BindingSource, visibleDataMember)
            If Not String.IsNullOrEmpty(labelIdDataMember) Then .Add("LabelID", _BindingSource, labelIdDataMember)
            If Not String.IsNullOrEmpty(internalValueDataMember) Then .Add("InternalValue", _BindingSource, internalValueDataMember, False, DataSourceUpdateMode.Never)
            If Not String.IsNullOrEmpty(enabledDataMember) Then .Add("Enabled", _BindingSource, enabledDataMember)
        End With
    End Sub

    ''' <summary>
    ''' vMin is simply the value to show; nothing here compares against it. A control that is
    ''' Nothing is ignored.
    ''' </summary>
    Private Sub SetInputControlValues(ic As InputControl, vMin As Double, rangeMin As Double, rangeMax As Double)
        If ic IsNot Nothing Then
            ic.InternalValue = vMin
            ic.MinValue = rangeMin
            ic.MaxValue = rangeMax
        End If
    End Sub

    ''' <summary>
    ''' Records the choice in ConstantVolumeFlow from the page name, disposes the inputs of the
    ''' other page and creates those of this one. Callers are InitVolumeFlowTabControl,
    ''' SelectedPageChanged, and OnBindingDataPropertyChanged during a switch.
    ''' </summary>
    Private Sub HandleChangedTabPage(tabPage As XtraTabPage)
        If IsDisposed OrElse tabPage Is Nothing Then Return

        _BindingData.ConstantVolumeFlow = tabPage.Name = "constantPane"
        ' As the tabpanes change, the sub controls changes beneath the same parent,
        ' so to minimize the refresh of the parent we suspend the layout

        _VolumeFlowTabControl.SuspendLayout()
        _ConstantVolumeflowTabPage.SuspendLayout()
        _VariableVolumeflowTabPage.SuspendLayout()

        If _BindingData.ConstantVolumeFlow Then

            DeinitInputControl(_InputVolumeFlow1)
            DeinitInputControl(_InputVolumeFlow2)
            DeinitInputControl(_InputVolumeFlow3)
            DeinitInputControl(_InputVolumeFlow4)
            DeinitInputControl(_InputVolumeFlow5)
            ' Under part "08", the constant field uses option "02" for TVM and "03" otherwise, the
            ' same option as field 3 on that series' variable page.
            If _BindingData.Series = "TVM" Then
                InitInputControl(_InputVolumeFlowConstant, "_InputVolumeFlowConstant", "08", "02", 31, _ConstantVolumeflowTabPage)
            Else
                InitInputControl(_InputVolumeFlowConstant, "_InputVolumeFlowConstant", "08", "03", 31, _ConstantVolumeflowTabPage)
            End If
            _InputVolumeFlowConstant.LabelID = "V\" ' removing '=' suffix
        Else
            DeinitInputControl(_InputVolumeFlowConstant)

            If _BindingData.Series = "TVM" Then
                ' For TVM, fields 1, 3, 4 and 5 take options 01 to 04 in that order. For other
                ' series, fields 1, 2 and 3 take options 01 to 03, with field 2 between the
                ' minimum and the maximum.
                InitInputControl(_InputVolumeFlow1, "_InputVolumeFlow1", "08", "01", 32, _VariableVolumeflowTabPage)
                InitInputControl(_InputVolumeFlow3, "_InputVolumeFlow3", "08", "02", 33, _VariableVolumeflowTabPage)
                InitInputControl(_InputVolumeFlow4, "_InputVolumeFlow4", "08", "03", 34, _VariableVolumeflowTabPage)
                InitInputControl(_InputVolumeFlow5, "_InputVolumeFlow5", "08", "04", 35, _VariableVolumeflowTabPage)
            Else
                InitInputControl(_InputVolumeFlow1, "_InputVolumeFlow1", "08", "01", 32, _VariableVolumeflowTabPage)
                InitInputControl(_InputVolumeFlow2, "_InputVolumeFlow2", "08", "02", 33, _VariableVolumeflowTabPage)
                InitInputControl(_InputVolumeFlow3, "_InputVolumeFlow3", "08", "03", 34, _VariableVolumeflowTabPage)
            End If
        End If

        ' Layout resumes in reverse order of suspension, pages before the tab control, and each
        ' resume performs a layout pass.
        _VariableVolumeflowTabPage.ResumeLayout(True)
        _ConstantVolumeflowTabPage.ResumeLayout(True)
        _VolumeFlowTabControl.ResumeLayout(True)

    End Sub
    ''' <summary>
    ''' Identifies the sender by reference. _InputVolumeFlow2 and any other control give NONE, and
    ''' the constant field is reported as VOLUME_FLOW_MAX.
    ''' </summary>
    Private Function GetChangedValueType(field As Object) As LabControlBindingDataBase.ChangedField

        Dim result As LabControlBindingDataBase.ChangedField = LabControlBindingDataBase.ChangedField.NONE
        If ReferenceEquals(field, _InputVolumeFlow1) Then
            result = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MIN
        ElseIf ReferenceEquals(field, _InputVolumeFlow3) Then
            result = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MAX
        ElseIf ReferenceEquals(field, _InputVolumeFlow4) Then
            result = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MIN_COLD
        ElseIf ReferenceEquals(field, _InputVolumeFlow5) Then
            result = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MAX_COLD
        ElseIf ReferenceEquals(field, _InputVolumeFlowConstant) Then
            result = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MAX
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns the value the binding data currently stores for a ChangedField; NONE gives NaN.
    ''' </summary>
    Private Function GetOldValue(field As LabControlBindingDataBase.ChangedField) As Double
        Dim result As Double = Double.NaN
        If field = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MIN Then
            result = _BindingData.VolumeFlowMin
        ElseIf field = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MAX Then
            result = _BindingData.VolumeFlowMax
        ElseIf field = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MIN_COLD Then
            result = _BindingData.VolumeFlowMinCold
        ElseIf field = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MAX_COLD Then
            result = _BindingData.VolumeFlowMaxCold
        ElseIf field = LabControlBindingDataBase.ChangedField.VOLUME_FLOW_MIN Then
            result = _BindingData.VolumeFlow2
        End If

        Return result
    End Function
    ''' <summary>
    ''' Compares the proposed value with the current values of neighbouring fields, and a NaN on
    ''' either side skips that pair. On failure it sets the translated error text, naming the other
    ''' field's label, and returns False. Example, not TVM: field 1 holds 5 and field 3 holds 10, so
    ''' 12 typed into field 1 fails because 12 &gt; 10.
    ''' </summary>
    Private Function CheckMinMaxVolumeFlow(fieldToCheck As InputControl, newValue As Double) As Boolean
        Dim result As Boolean
        If tabIsChanging Then
            result = True
        ElseIf _VolumeFlowTabControl.SelectedTabPage.Equals(_ConstantVolumeflowTabPage) Then
            result = True
        ElseIf _BindingData.Series = "TVM" Then
            'For TVM device, only check the minimum and maximum of Vmin and Vmax
            Dim Vmin As Double = If(fieldToCheck Is _InputVolumeFlow1, newValue, _InputVolumeFlow1.InternalValue)
            Dim Vmax As Double = If(fieldToCheck Is _InputVolumeFlow3, newValue, _InputVolumeFlow3.InternalValue)

            If Not Double.IsNaN(Vmin) AndAlso Not Double.IsNaN(Vmax) Then
                If fieldToCheck Is _InputVolumeFlow1 AndAlso newValue > Vmax Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be less than the value of {_InputVolumeFlow3.LabelID}"))
                    result = False
                    Return result
                End If
                If fieldToCheck Is _InputVolumeFlow3 AndAlso newValue < Vmin Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be greater than the value of {_InputVolumeFlow1.LabelID}"))
                    result = False
                    Return result
                End If
            End If

            ' The cold pair follows the same rule: field 4 may not exceed field 5.
            Dim Vmin_cold As Double = If(fieldToCheck Is _InputVolumeFlow4, newValue, _InputVolumeFlow4.InternalValue)
            Dim Vmax_cold As Double = If(fieldToCheck Is _InputVolumeFlow5, newValue, _InputVolumeFlow5.InternalValue)

            If Not Double.IsNaN(Vmin_cold) AndAlso Not Double.IsNaN(Vmax_cold) Then
                If fieldToCheck Is _InputVolumeFlow4 AndAlso newValue > Vmax_cold Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be less than the value of {_InputVolumeFlow5.LabelID}"))
                    result = False
                    Return result
                End If
                If fieldToCheck Is _InputVolumeFlow5 AndAlso newValue < Vmin_cold Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be greater than the value of {_InputVolumeFlow4.LabelID}"))
                    result = False
                    Return result
                End If
            End If
            result = True
        Else
            ' Other series require field 1 ≤ field 2 ≤ field 3. Equal values pass, since only a
            ' strictly larger or smaller value fails.
            Dim V1value As Double = If(fieldToCheck Is _InputVolumeFlow1, newValue, _InputVolumeFlow1.InternalValue)
            Dim V2value As Double = If(fieldToCheck Is _InputVolumeFlow2, newValue, _InputVolumeFlow2.InternalValue)
            Dim V3value As Double = If(fieldToCheck Is _InputVolumeFlow3, newValue, _InputVolumeFlow3.InternalValue)

            ' An empty neighbour lifts the check: with field 3 empty, any value in field 1 passes
            ' this pair.
            If Not Double.IsNaN(V3value) AndAlso Not Double.IsNaN(V1value) Then
                If fieldToCheck Is _InputVolumeFlow1 AndAlso newValue > V3value Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be less than the value of {_InputVolumeFlow3.LabelID}"))
                    result = False
                    Return result
                End If
                If fieldToCheck Is _InputVolumeFlow3 AndAlso newValue < V1value Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be greater than the value of {_InputVolumeFlow1.LabelID}"))
                    result = False
                    Return result
                End If
            End If

            'Step 2 path (optional): Q1 < Q2 < Q3
            If _InputVolumeFlow2.Visible AndAlso Not Double.IsNaN(V2value) AndAlso Not Double.IsNaN(V1value) Then
                If fieldToCheck Is _InputVolumeFlow2 AndAlso newValue < V1value Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be greater than the value of {_InputVolumeFlow1.LabelID}"))
                    result = False
                    Return result
                End If
                If fieldToCheck Is _InputVolumeFlow1 AndAlso newValue > V2value Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be less than the value of {_InputVolumeFlow2.LabelID}"))
                    result = False
                    Return result
                End If
            End If
            If _InputVolumeFlow2.Visible AndAlso Not Double.IsNaN(V3value) AndAlso Not Double.IsNaN(V2value) Then
                If fieldToCheck Is _InputVolumeFlow3 AndAlso newValue < V2value Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be greater than the value of {_InputVolumeFlow2.LabelID}"))
                    result = False
                    Return result
                End If
                If fieldToCheck Is _InputVolumeFlow2 AndAlso newValue > V3value Then
                    fieldToCheck.ErrorTextID = If(IsDisposed, String.Empty, _TranslationService.Translate($"Value must be less than the value of {_InputVolumeFlow3.LabelID}"))
                    result = False
                    Return result
                End If
            End If
            result = True
        End If

        Return result

    End Function
End Class
