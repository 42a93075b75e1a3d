' A user control for three acoustic inputs: the differential pressure, the maximum radiated noise
' and the maximum generated noise. Bindings push values from the binding data into the inputs one
' way only. A user edit then passes through the shared Validating handler, which asks the binding
' data whether the new value still gives valid results. Only if validation succeeds does the
' matching Validated handler write the value back. The constructor must run before either InitGui
' overload, which sets layout, bindings and labels in that order.
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Friend Class AcousticInputLayout
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAcousticInputControl
    Implements ILayoutComponent

    ''' <summary>
    ''' Recreated on each InitDataBinding and released in OnDisposing.
    ''' </summary>
    Private _BindingSource As BindingSource
    Private _BindingData As ILabControlBindingData

    Private _TranslationService As ITranslatingService
    ''' <summary>
    ''' WithEvents is what lets the service appear in Handles clauses; here it is used through
    ''' AddSubscriber and RemoveSubscriber.
    ''' </summary>
    Private WithEvents _NotificationService As INotificationService

    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            Return 58 + 16
        End Get
    End Property

    Public Sub New(bindingData As ILabControlBindingData, translation As ITranslatingService, notification As INotificationService)
        InitializeComponent()
        ' InitializeComponent can leave components as Nothing when the designer has no components,
        ' so a container is created to hold the disposer.
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        ' OnDisposing goes to a DisposerComponent kept in components, which ties the cleanup to
        ' this control's container.
        components.Add(New DisposerComponent(AddressOf OnDisposing))
        _TranslationService = translation
        _NotificationService = notification
        If _NotificationService IsNot Nothing Then
            ' Labels are not set here; they are first filled when InitGui calls
            ' OnLanguageChanged(Nothing).
            _NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        End If

        ' InitGui(binding) can replace this before the bindings are built.
        _BindingData = bindingData

    End Sub
    ''' <summary>
    ''' Handles all three inputs; the sender tells which one was edited.
    ''' </summary>
    Private Sub InputControl_Validating(sender As Object, e As CancelEventArgs) Handles _
_InputDeltaP.Validating, _InputRadiatedNoiseMax.Validating, _InputGeneratedNoiseMax.Validating


        'Skips further validation, if inputcontrol suggests skipping, i.E. the internal control-validations fail ##2
        If e.Cancel Then Exit Sub

        Dim tmp As InputControl = DirectCast(sender, InputControl)
        ' Matched by reference; any other control maps to NONE, for which GetOldValue returns NaN.
        Dim bdfield As LabControlBindingDataBase.ChangedField = getChangedValueType(tmp)

        ' The old value comes from the binding data, not the control. InternalValue is bound with
        ' DataSourceUpdateMode.Never, so the data keeps the last accepted value until a Validated
        ' handler writes it.
        Dim oldValue As Double = GetOldValue(bdfield)
        Dim newValue As Double = tmp.EditValueAsInternalUnit

        ' Double.Equals treats NaN as equal to NaN, unlike =, so an input left at NaN counts as
        ' unchanged. Example: old 120 and new 120 only clears the error, while old 120 and new 130
        ' asks WouldHaveValidResults.
        If Not oldValue.Equals(newValue) Then
            If Not e.Cancel Then

                'jetzt doch immer validieren, da beim Onchanged bereits unterschieden (per Wert) und der Wert bereits synchronisiert wurde

                If _BindingData.WouldHaveValidResults(bdfield, newValue, False) Then
                    tmp.ErrorTextID = String.Empty
                Else
                    ' Cancelling keeps focus in the input and suppresses Validated, so the
                    ' rejected value never reaches the binding data.
                    e.Cancel = True
                    ' After disposal the translation service has been set to Nothing, so no text
                    ' is translated then.
                    tmp.ErrorTextID = If(Not IsDisposed, _TranslationService.Translate("No VFC for this value"), String.Empty)
                End If

            End If
        Else
            tmp.ErrorTextID = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Runs only after Validating passed without cancelling.
    ''' </summary>
    Private Sub _InputGeneratedNoiseMax_Validated(sender As Object, e As EventArgs) Handles _InputGeneratedNoiseMax.Validated
        If _BindingData IsNot Nothing Then
            _BindingData.GeneratedNoiseMax = _InputGeneratedNoiseMax.InternalValue
        End If
    End Sub
    Private Sub _InputRadiatedNoiseMax_Validated(sender As Object, e As EventArgs) Handles _InputRadiatedNoiseMax.Validated
        If _BindingData IsNot Nothing Then
            _BindingData.RadiatedNoiseMax = _InputRadiatedNoiseMax.InternalValue
        End If
    End Sub
    Private Sub _InputDeltaP_Validated(sender As Object, e As EventArgs) Handles _InputDeltaP.Validated
        If _BindingData IsNot Nothing Then
            ' CInt rounds half to even, so 12.5 becomes 12 and 13.5 becomes 14; a value outside
            ' the Integer range throws.
            _BindingData.DeltaPa = CInt(_InputDeltaP.InternalValue)
        End If
    End Sub

    ''' <summary>
    ''' The message is not read, which lets InitGui call this with Nothing. The two noise labels are
    ''' translated, but the delta p label is fixed.
    ''' </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' A notification can arrive after disposal, when the translation service is gone.
        If Not IsDisposed Then
            _InputGeneratedNoiseMax.LabelID = "L\p\ " & _TranslationService.Translate("generated noise ≤")
            _InputRadiatedNoiseMax.LabelID = "L\p\ " & _TranslationService.Translate("radiated noise ≤")
            _InputDeltaP.LabelID = "Δp\st\"
        End If
    End Sub

    ''' <summary>
    ''' Bindings are built after the layout, and labels are set last.
    ''' </summary>
    Friend Sub InitGui() Implements ILayoutComponent.InitGui


        AdjustLayout()
        InitDataBinding()

        OnLanguageChanged(Nothing)
    End Sub

    Friend Sub InitGui(binding As ILabControlBindingData) Implements IAcousticInputControl.InitGui

        _BindingData = binding
        InitGui()
    End Sub

    Private Sub AdjustLayout()
        Me.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Dock = DockStyle.Fill
    End Sub

    Private Sub InitDataBinding()
        ' A rebuild drops the old source before binding to the current _BindingData.
        If _BindingSource IsNot Nothing Then _BindingSource.Dispose()
        _BindingSource = New BindingSource
        _BindingSource.DataSource = _BindingData
        ' Clearing first is needed because WinForms throws if two bindings target the same control
        ' property.
        _InputDeltaP.DataBindings.Clear()
        _InputDeltaP.DataBindings.Add("MaxValue", _BindingSource, "DeltaPaMax")
        _InputDeltaP.DataBindings.Add("MinValue", _BindingSource, "DeltaPaMin")
        ' Never stops the binding from writing edits back; the Validated handlers do that after
        ' validation.
        _InputDeltaP.DataBindings.Add("InternalValue", _BindingSource, "DeltaPa", False, DataSourceUpdateMode.Never)
        ' Each input is enabled or disabled by the matching relevance flag on the binding data.
        _InputDeltaP.DataBindings.Add("Enabled", _BindingSource, "IsDeltaPInputRelevant")
        _InputRadiatedNoiseMax.DataBindings.Clear()
        _InputRadiatedNoiseMax.DataBindings.Add("InternalValue", _BindingSource, "RadiatedNoiseMax", False, DataSourceUpdateMode.Never)
        _InputRadiatedNoiseMax.DataBindings.Add("Enabled", _BindingSource, "IsRadiatedNoiseInputRelevant")
        _InputGeneratedNoiseMax.DataBindings.Clear()
        _InputGeneratedNoiseMax.DataBindings.Add("InternalValue", _BindingSource, "GeneratedNoiseMax", False, DataSourceUpdateMode.Never)
        _InputGeneratedNoiseMax.DataBindings.Add("Enabled", _BindingSource, "IsGeneratedNoiseInputRelevant")
    End Sub

    ''' <summary>
    ''' Cleanup runs only for disposing = True. It removes this control's subscriptions and drops
    ''' the references to the services and data.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        If disposing Then
            If _BindingSource IsNot Nothing Then
                _BindingSource.Dispose()
                _BindingSource = Nothing
            End If
            _BindingData = Nothing
            If _NotificationService IsNot Nothing Then
                _NotificationService.RemoveSubscriber(Me)
                _NotificationService = Nothing
            End If
            _TranslationService = Nothing
        End If
    End Sub

#Region "Validation"
    ''' <summary>
    ''' If value differs from the control's edit value or its internal value, both are set to
    ''' defaultValue. Since NaN &lt;&gt; NaN is True, a NaN value always takes this branch.
    ''' </summary>
    Private Sub ResetInvalidInputData(ByRef value As Double, field As InputControl, Optional defaultValue As Double = Double.NaN)
        If value <> field.EditValueAsInternalUnit OrElse value <> field.InternalValue Then
            value = defaultValue
            field.InternalValue = defaultValue
        End If
    End Sub

    ''' <summary>
    ''' Takes Object so that an event sender can be passed in directly.
    ''' </summary>
    Private Function getChangedValueType(field As Object) As LabControlBindingDataBase.ChangedField

        If Object.ReferenceEquals(field, _InputGeneratedNoiseMax) Then Return LabControlBindingDataBase.ChangedField.GENERATED_NOISE_MAX
        If Object.ReferenceEquals(field, _InputRadiatedNoiseMax) Then Return LabControlBindingDataBase.ChangedField.RADIATED_NOISE_MAX
        If Object.ReferenceEquals(field, _InputDeltaP) Then Return LabControlBindingDataBase.ChangedField.DELTA_P

        Return LabControlBindingDataBase.ChangedField.NONE
    End Function

    ''' <summary>
    ''' NaN stays the result for NONE, and therefore for any control that is not mapped.
    ''' </summary>
    Private Function GetOldValue(field As LabControlBindingDataBase.ChangedField) As Double
        Dim result As Double = Double.NaN
        If field = LabControlBindingDataBase.ChangedField.GENERATED_NOISE_MAX Then result = _BindingData.GeneratedNoiseMax
        If field = LabControlBindingDataBase.ChangedField.RADIATED_NOISE_MAX Then result = _BindingData.RadiatedNoiseMax
        If field = LabControlBindingDataBase.ChangedField.DELTA_P Then result = _BindingData.DeltaPa
        Return result
    End Function

#End Region

End Class
