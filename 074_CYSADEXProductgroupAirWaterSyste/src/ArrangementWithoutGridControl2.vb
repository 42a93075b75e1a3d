' Edits a diffuser arrangement that is not based on a grid. Each public numeric property reads and
' writes the InternalValue of one input control, and the control's DataBindings, looked up by
' those property names, carry the values to a bound data source. Loading sets the symmetry check
' box and the enabled state of the wall distances. UpdateControls, given orientation, spreading
' and options, then decides which counts, row numbers, spacings and front lengths are shown.
' UpdateRanges pulls limits and derived distances from the wizard results, clamps each value to
' its new maximum and writes every binding back. Each validated edit is written to its binding and
' announced through WithoutGridArrangementValuesChanged.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Public Class ArrangementWithoutGridControl2
    ''' <summary>
    ''' Raised after each validated field edit and each symmetry toggle, with this control as sender
    ''' and the triggering event's EventArgs passed through unchanged; UpdateRanges writes bindings
    ''' without raising it.
    ''' </summary>
    Public Event WithoutGridArrangementValuesChanged As EventHandler

#Region "Properties"
    ''' <summary>
    ''' Holds the symmetry flag in a field, unlike the other properties, which have no field and
    ''' live only in their input controls; the check box is set from it on load and written back to
    ''' it in OnSymmetricCheckStateChanged.
    ''' </summary>
    Private _IsSymmetric As Boolean

    Public Property IsSymmetric As Boolean
        Get
            Return _IsSymmetric
        End Get
        Set(value As Boolean)
            _IsSymmetric = value
        End Set
    End Property


    ''' <summary>
    ''' Pass-through to the input control: reading or writing goes straight to its InternalValue.
    ''' The property name is also the key used with DataBindings in the validated handlers and in
    ''' UpdateRanges, so renaming it breaks those string lookups.
    ''' </summary>
    Public Property FrontLengthInLength As Double
        Get
            Return Me.frontLengthInLengthInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.frontLengthInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property FrontLengthInWidth As Double
        Get
            Return Me.frontLengthInWidthInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.frontLengthInWidthInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets NumberOfRowsInWidth.
    ''' </summary>
    ''' <value>Type: Double.</value>
    Public Property NumberOfRowsInWidth As Double
        Get
            Return Me.numberOfRowsInWidthInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.numberOfRowsInWidthInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets NumberOfRowsInLength.
    ''' </summary>
    ''' <value>Type: Double.</value>
    Public Property NumberOfRowsInLength As Double
        Get
            Return Me.numberOfRowsInLengthInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.numberOfRowsInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfInWidth As Double
        Get
            Return Me.numberOfInWidthInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.numberOfInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfInLength As Double
        Get
            Return Me.numberOfInLengthInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.numberOfInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property SpacingB As Double
        Get
            Return Me.spacingBInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.spacingBInputControl.InternalValue = value
        End Set
    End Property

    Public Property SpacingA As Double
        Get
            Return Me.spacingAInputControl.InternalValue
        End Get
        Set(value As Double)
            Me.spacingAInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Wall distances: X1 and Y1 are editable only when the arrangement is not symmetric, while X2
    ''' and Y2 are never editable and get their values in UpdateRanges from the arrangement data.
    ''' </summary>
    Public Property DistanceX1 As Double
        Get
            Return Me.distanceX1InputControl.InternalValue
        End Get
        Set(value As Double)
            Me.distanceX1InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceX2 As Double
        Get
            Return Me.distanceX2InputControl.InternalValue
        End Get
        Set(value As Double)
            Me.distanceX2InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceY1 As Double
        Get
            Return Me.distanceY1InputControl.InternalValue
        End Get
        Set(value As Double)
            Me.distanceY1InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceY2 As Double
        Get
            Return Me.distanceY2InputControl.InternalValue
        End Get
        Set(value As Double)
            Me.distanceY2InputControl.InternalValue = value
        End Set
    End Property
#End Region

#Region "Initialization"
    ''' <summary>
    ''' In a development environment the method returns right after the base call, so no binding,
    ''' check state or distance enabling is set up there.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        InitializeDatabinding()
        ' InitializeControls reads IsSymmetric, so the flag must already hold its value at this
        ' point for the check box and distance controls to match it.
        InitializeControls()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()
        InitializeIsSymmetricCheckEdit()
        UpdateControls()

    End Sub

    ''' <summary>
    ''' Mirrors the flag into the check box. When this changes the check state, the
    ''' CheckStateChanged handler below runs as well, which writes the binding, updates the distance
    ''' controls and raises WithoutGridArrangementValuesChanged while loading.
    ''' </summary>
    Private Sub InitializeIsSymmetricCheckEdit()
        If IsSymmetric Then
            Me.isSymmetricCheckEdit.CheckState = CheckState.Checked
        Else
            Me.isSymmetricCheckEdit.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub AddEventHandler()

    End Sub

    Private Sub RemoveEventHandler()

    End Sub

    Private Sub InitializeDatabinding()
    End Sub
#End Region

#Region "Event handling"
    Private Sub OnSymmetricCheckStateChanged(sender As Object, e As EventArgs) Handles isSymmetricCheckEdit.CheckStateChanged

        ' Comparison binds tighter than assignment here: the flag becomes True only for Checked,
        ' so an Indeterminate state counts as not symmetric.
        IsSymmetric = isSymmetricCheckEdit.CheckState = CheckState.Checked
        ' The null-conditional call skips the write when no binding for IsSymmetric has been added
        ' to DataBindings.
        DataBindings("IsSymmetric")?.WriteValue()
        ' Refreshes X1 and Y1 enabling before listeners are told of the change.
        UpdateControls()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)

    End Sub

#End Region

#Region "Enable/Disable/Update"
    ''' <summary>
    ''' Chooses which inputs are visible and enabled. Without options it shows only counts and
    ''' spacings and returns early, so the distance controls are not refreshed on that path. With
    ''' options both front lengths are shown first, then one of four combinations hides what it does
    ''' not use; any other orientation and spreading pair leaves both front lengths visible on top
    ''' of the earlier state.
    ''' </summary>
    Friend Sub UpdateControls(orientation As Orientation, spreading As Spreading, withOptions As Boolean)

        If Not withOptions Then
            UpdateForWithoutOptions()
            Return
        End If
        UpdateForWithOptions()
        ' Example: Widthwise with Continuous shows only the front length across the width, and
        ' rows with spacing A along the length.
        If orientation = Orientation.Widthwise AndAlso spreading = Spreading.Continuous Then
            UpdateForWidthwiseAndContinuous()
        ElseIf orientation = Orientation.Widthwise AndAlso spreading = Spreading.Discrete Then
            UpdateForWidthwiseAndDiscrete()
        ElseIf orientation = Orientation.Lengthwise AndAlso spreading = Spreading.Continuous Then
            UpdateForLengthwiseAndContinuous()
        ElseIf orientation = Orientation.Lengthwise AndAlso spreading = Spreading.Discrete Then
            UpdateForLengthwiseAndDiscrete()
        End If

        UpdateControls()
    End Sub

    ''' <summary>
    ''' Shows the number of diffusers and the spacing on both sides and hides rows and front
    ''' lengths; LabelID and RangeIsVisible keep whatever they had before.
    ''' </summary>
    Private Sub UpdateForWithoutOptions()

        Me.numberOfInWidthInputControl.Enabled = True
        Me.numberOfInWidthInputControl.Visible = True
        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputControl.Visible = False
        Me.spacingBInputControl.Enabled = True
        Me.spacingBInputControl.Visible = True
        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputControl.Visible = False

        Me.numberOfInLengthInputControl.Enabled = True
        Me.numberOfInLengthInputControl.Visible = True
        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputControl.Visible = False
        Me.spacingAInputControl.Enabled = True
        Me.spacingAInputControl.Visible = True
        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputControl.Visible = False
    End Sub

    ''' <summary>
    ''' Only turns the front lengths on; the combination method called next turns them off again
    ''' where they do not apply.
    ''' </summary>
    Private Sub UpdateForWithOptions()
        Me.frontLengthInWidthInputControl.Enabled = True
        Me.frontLengthInWidthInputControl.Visible = True
        Me.frontLengthInLengthInputControl.Enabled = True
        Me.frontLengthInLengthInputControl.Visible = True
    End Sub


    ''' <summary>
    ''' Discrete along the length: counts and spacings on both sides, with rows and front lengths
    ''' hidden. Spacing B gets its own label key back, replacing the one the lengthwise continuous
    ''' case may have set.
    ''' </summary>
    Private Sub UpdateForLengthwiseAndDiscrete()
        Me.spacingBInputControl.LabelID = "Spacing B"
        Me.numberOfInWidthInputControl.Enabled = True
        Me.numberOfInWidthInputControl.RangeIsVisible = True
        Me.numberOfInWidthInputControl.Visible = True
        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputControl.RangeIsVisible = True
        Me.numberOfRowsInWidthInputControl.Visible = False
        Me.spacingBInputControl.Enabled = True
        Me.spacingBInputControl.Visible = True
        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputControl.Visible = False

        Me.numberOfInLengthInputControl.Enabled = True
        Me.numberOfInLengthInputControl.RangeIsVisible = True
        Me.numberOfInLengthInputControl.Visible = True
        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputControl.RangeIsVisible = True
        Me.numberOfRowsInLengthInputControl.Visible = False
        Me.spacingAInputControl.Enabled = True
        Me.spacingAInputControl.Visible = True
        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputControl.Visible = False


    End Sub


    ''' <summary>
    ''' Continuous along the length: the width side shows rows and spacing B, the length side shows
    ''' only its front length. Spacing B is given the Spacing A label key, which stays until another
    ''' combination or SetLanguage sets it again.
    ''' </summary>
    Private Sub UpdateForLengthwiseAndContinuous()
        Me.spacingBInputControl.LabelID = "Spacing A"
        Me.numberOfInWidthInputControl.Enabled = False
        Me.numberOfInWidthInputControl.RangeIsVisible = True
        Me.numberOfInWidthInputControl.Visible = False
        Me.numberOfRowsInWidthInputControl.Enabled = True
        Me.numberOfRowsInWidthInputControl.RangeIsVisible = True
        Me.numberOfRowsInWidthInputControl.Visible = True
        Me.spacingBInputControl.Enabled = True
        Me.spacingBInputControl.Visible = True
        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputControl.Visible = False

        Me.numberOfInLengthInputControl.Enabled = False
        Me.numberOfInLengthInputControl.RangeIsVisible = True
        Me.numberOfInLengthInputControl.Visible = False
        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputControl.RangeIsVisible = True
        Me.numberOfRowsInLengthInputControl.Visible = False
        Me.spacingAInputControl.Enabled = False
        Me.spacingAInputControl.Visible = False
        Me.frontLengthInLengthInputControl.Enabled = True
        Me.frontLengthInLengthInputControl.Visible = True
    End Sub


    ''' <summary>
    ''' Same visibility as the lengthwise discrete case, and it also turns on the range display of
    ''' spacing B.
    ''' </summary>
    Private Sub UpdateForWidthwiseAndDiscrete()
        Me.spacingBInputControl.LabelID = "Spacing B"
        Me.numberOfInWidthInputControl.Enabled = True
        Me.numberOfInWidthInputControl.RangeIsVisible = True
        Me.numberOfInWidthInputControl.Visible = True
        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputControl.RangeIsVisible = True
        Me.numberOfRowsInWidthInputControl.Visible = False
        Me.spacingBInputControl.Enabled = True
        Me.spacingBInputControl.RangeIsVisible = True
        Me.spacingBInputControl.Visible = True
        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputControl.Visible = False

        Me.numberOfInLengthInputControl.Enabled = True
        Me.numberOfInLengthInputControl.RangeIsVisible = True
        Me.numberOfInLengthInputControl.Visible = True
        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputControl.RangeIsVisible = True
        Me.numberOfRowsInLengthInputControl.Visible = False
        Me.spacingAInputControl.Enabled = True
        Me.spacingAInputControl.Visible = True
        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputControl.Visible = False

    End Sub


    ''' <summary>
    ''' Continuous across the width: the width side shows only its front length, the length side
    ''' shows rows and spacing A.
    ''' </summary>
    Private Sub UpdateForWidthwiseAndContinuous()
        Me.spacingBInputControl.LabelID = "Spacing B"
        Me.numberOfInWidthInputControl.Enabled = False
        Me.numberOfInWidthInputControl.Visible = False
        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputControl.RangeIsVisible = True
        Me.numberOfRowsInWidthInputControl.Visible = False
        Me.spacingBInputControl.Enabled = False
        Me.spacingBInputControl.Visible = False
        Me.frontLengthInWidthInputControl.Enabled = True
        Me.frontLengthInWidthInputControl.Visible = True

        Me.numberOfInLengthInputControl.Enabled = False
        Me.numberOfInLengthInputControl.RangeIsVisible = True
        Me.numberOfInLengthInputControl.Visible = False
        Me.numberOfRowsInLengthInputControl.Enabled = True
        Me.numberOfRowsInLengthInputControl.RangeIsVisible = True
        Me.numberOfRowsInLengthInputControl.Visible = True
        Me.spacingAInputControl.Enabled = True
        Me.spacingAInputControl.Visible = True
        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputControl.Visible = False


    End Sub

    ''' <summary>
    ''' Sets only the distance controls and leaves counts, spacings and front lengths alone; it runs
    ''' after every visibility change with options and after every symmetry toggle.
    ''' </summary>
    Friend Sub UpdateControls()

        Me.distanceX1InputControl.Enabled = Not IsSymmetric
        Me.distanceY1InputControl.Enabled = Not IsSymmetric
        Me.distanceX2InputControl.Enabled = False
        Me.distanceY2InputControl.Enabled = False
    End Sub
#End Region

#Region "Language setting"
    ''' <summary>
    ''' Captions and group titles are translated here directly, while the input controls only
    ''' receive label keys. Spacing B is reset to its own key, replacing whatever label the
    ''' visibility methods gave it.
    ''' </summary>
    Friend Sub SetLanguage()
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Me.isSymmetricCheckEdit.Properties.Caption = translatingService.Translate("Symmetrical arrangement")
        Me.LayoutControlGroup2.Text = translatingService.Translate("Distances/Spacing and number of diffusers in width")
        Me.LayoutControlGroup3.Text = translatingService.Translate("Distances/Spacing and number of diffusers in length")
        Me.numberOfInLengthInputControl.LabelID = "Number of rows"
        Me.numberOfInWidthInputControl.LabelID = "Number of rows"
        Me.numberOfRowsInLengthInputControl.LabelID = "Number of diff."
        Me.numberOfRowsInWidthInputControl.LabelID = "Number of diff."
        Me.spacingAInputControl.LabelID = "Spacing A"
        Me.spacingBInputControl.LabelID = "Spacing B"
        Me.distanceWidthSimpleLabelItem.Text = translatingService.Translate("Distance from wall")
        Me.distanceLengthSimpleLabelItem.Text = translatingService.Translate("Distance from wall")
        Me.frontLengthInLengthInputControl.LabelID = "Front length"
        Me.frontLengthInWidthInputControl.LabelID = "Front length"
    End Sub
#End Region

#Region "Value Changed and Validated"


    ''' <summary>
    ''' Each validated handler follows the same two steps: push the control's value through the
    ''' binding of the same name, then raise WithoutGridArrangementValuesChanged, so the data source
    ''' already holds the new value when listeners are told.
    ''' </summary>
    Private Sub OnNumberOfInWidthValueValidated(sender As Object, e As EventArgs) Handles numberOfInWidthInputControl.Validated
        DataBindings("NumberOfInWidth").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnNumberOfRowsInWidthValueValidated(sender As Object, e As EventArgs) Handles numberOfRowsInWidthInputControl.Validated
        DataBindings("NumberOfRowsInWidth").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnSpacingAValueValidated(sender As Object, e As EventArgs) Handles spacingAInputControl.Validated
        DataBindings("SpacingA").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnSpacingBValueValidated(sender As Object, e As EventArgs) Handles spacingBInputControl.Validated
        DataBindings("SpacingB").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnFrontLengthInWidthValueValidated(sender As Object, e As EventArgs) Handles frontLengthInWidthInputControl.Validated
        DataBindings("FrontLengthInWidth").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnDistanceX1ValueValidated(sender As Object, e As EventArgs) Handles distanceX1InputControl.Validated
        DataBindings("DistanceX1").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnDistanceX2ValueValidated(sender As Object, e As EventArgs) Handles distanceX2InputControl.Validated
        DataBindings("DistanceX2").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnNumberOfInLengthValueValidated(sender As Object, e As EventArgs) Handles numberOfInLengthInputControl.Validated
        DataBindings("NumberOfInLength").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnNumberOfRowsInLengthValueValidated(sender As Object, e As EventArgs) Handles numberOfRowsInLengthInputControl.Validated
        DataBindings("NumberOfRowsInLength").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnFrontLengthInLengthValueValidated(sender As Object, e As EventArgs) Handles frontLengthInLengthInputControl.Validated
        DataBindings("FrontLengthInLength").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnDistanceY1ValueValidated(sender As Object, e As EventArgs) Handles distanceY1InputControl.Validated
        DataBindings("DistanceY1").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnDistanceY2ValueValidated(sender As Object, e As EventArgs) Handles distanceY2InputControl.Validated
        DataBindings("DistanceY2").WriteValue()
        RaiseEvent WithoutGridArrangementValuesChanged(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' Refreshes limits from the wizard results. Order matters: limits are evaluated first, then
    ''' copied into the controls, then each value is clamped to its new maximum, and finally every
    ''' binding is written so the clamped values reach the data source.
    ''' </summary>
    Public Sub UpdateRanges(wizardResults As WizardResults)
        Dim arrangementData As ProductData.OutletArrangementData = wizardResults.RoomWizardData.ArrangementData
        ' Must run before any MinValue, MaxValue or Value is read from the arrangement data below.
        arrangementData.EvaluateMaxAndMinValues()

        ' When symmetric, X1 and Y1 take the evaluated values, since their controls are disabled
        ' then and the user cannot set them.
        If (IsSymmetric) Then
            Me.distanceX1InputControl.InternalValue = arrangementData.X1.Value
            Me.distanceY1InputControl.InternalValue = arrangementData.Y1.Value
        End If

        Me.distanceX1InputControl.MinValue = arrangementData.X1.MinValue
        Me.distanceX1InputControl.MaxValue = arrangementData.X1.MaxValue

        Me.distanceY1InputControl.MinValue = arrangementData.Y1.MinValue
        Me.distanceY1InputControl.MaxValue = arrangementData.Y1.MaxValue

        ' X2 and Y2 are copied on every call, whatever the symmetry.
        Me.distanceX2InputControl.InternalValue = arrangementData.X2
        Me.distanceY2InputControl.InternalValue = arrangementData.Y2

        ' Width
        Me.numberOfInWidthInputControl.MinValue = 1
        ' Math.Max keeps the upper limit at least 1, equal to the minimum: an evaluated maximum of
        ' 0 gives a range of 1 to 1 rather than a maximum below the minimum.
        Me.numberOfInWidthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInWidth.MaxValue)

        Me.numberOfRowsInWidthInputControl.MinValue = 1
        Me.numberOfRowsInWidthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInWidth.MaxValue)

        ' The spacing minimum comes from the data unchanged; only the maximum is raised to at
        ' least 1.
        Me.spacingBInputControl.MinValue = arrangementData.SpacingInX.MinValue
        Me.spacingBInputControl.MaxValue = System.Math.Max(1, arrangementData.SpacingInX.MaxValue)

        Me.frontLengthInWidthInputControl.MinValue = 1
        ' The front length across the width may reach the room width; the length side below uses
        ' arrangementData.Length the same way.
        Me.frontLengthInWidthInputControl.MaxValue = arrangementData.Width.Value
        Me.frontLengthInWidthInputControl.RangeIsVisible = True

        ' Length
        Me.numberOfInLengthInputControl.MinValue = 1
        Me.numberOfInLengthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInLength.MaxValue)

        Me.numberOfRowsInLengthInputControl.MinValue = 1
        Me.numberOfRowsInLengthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInLength.MaxValue)

        Me.spacingAInputControl.MinValue = arrangementData.SpacingInY.MinValue
        Me.spacingAInputControl.MaxValue = System.Math.Max(1, arrangementData.SpacingInY.MaxValue)

        Me.frontLengthInLengthInputControl.MinValue = 1
        Me.frontLengthInLengthInputControl.MaxValue = arrangementData.Length.Value
        Me.frontLengthInLengthInputControl.RangeIsVisible = True

        ' Clamping happens only after all limits are set, so each value is compared with its new
        ' maximum.
        AdjustMinMaxValueForControl(distanceX1InputControl)
        AdjustMinMaxValueForControl(distanceY1InputControl)
        AdjustMinMaxValueForControl(distanceX2InputControl)
        AdjustMinMaxValueForControl(distanceY2InputControl)

        AdjustMinMaxValueForControl(frontLengthInLengthInputControl)
        AdjustMinMaxValueForControl(frontLengthInWidthInputControl)

        AdjustMinMaxValueForControl(numberOfInWidthInputControl)
        AdjustMinMaxValueForControl(numberOfRowsInWidthInputControl)
        AdjustMinMaxValueForControl(spacingBInputControl)

        AdjustMinMaxValueForControl(numberOfInLengthInputControl)
        AdjustMinMaxValueForControl(numberOfRowsInLengthInputControl)
        AdjustMinMaxValueForControl(spacingAInputControl)

        ' Writes even unchanged values, which pushes the symmetric distances, X2, Y2 and any
        ' clamped numbers back to the data source.
        DataBindings("IsSymmetric").WriteValue()
        DataBindings("NumberOfInWidth").WriteValue()
        DataBindings("NumberOfRowsInWidth").WriteValue()
        DataBindings("SpacingA").WriteValue()
        DataBindings("SpacingB").WriteValue()

        DataBindings("FrontLengthInWidth").WriteValue()
        DataBindings("DistanceX1").WriteValue()
        DataBindings("DistanceX2").WriteValue()

        DataBindings("NumberOfInLength").WriteValue()
        DataBindings("NumberOfRowsInLength").WriteValue()
        DataBindings("FrontLengthInLength").WriteValue()
        DataBindings("DistanceY1").WriteValue()
        DataBindings("DistanceY2").WriteValue()
    End Sub

    ''' <summary>
    ''' Clamps only from above: with InternalValue 12 and MaxValue 8 the value becomes 8, while a
    ''' value below MinValue is left as it is.
    ''' </summary>
    Private Shared Sub AdjustMinMaxValueForControl(inputControl As Core.Forms.InputControl)
        inputControl.InternalValue = System.Math.Min(inputControl.InternalValue, inputControl.MaxValue)
    End Sub

    ''' <summary>
    ''' Shows or hides the total length label and sets its text in one call; the text is set even
    ''' when the label is hidden.
    ''' </summary>
    Public Sub UpdateTotalLengthInfoLabel(infoText As String, enable As Boolean)
        totalLengthLabelItem.Visible = enable
        totalLengthLabelItem.Text = infoText
    End Sub

    ''' <summary>
    ''' Runs on the same Validated event as OnNumberOfRowsInWidthValueValidated. Spacing B is
    ''' enabled only for more than one row: 1 row disables it, 2 rows enable it. This overrides the
    ''' enabled state from the visibility methods until they run again.
    ''' </summary>
    Private Sub numberOfRowsInWidthInputControl_Validated(sender As Object, e As EventArgs) Handles numberOfRowsInWidthInputControl.Validated
        If NumberOfRowsInWidth > 1 Then
            spacingBInputControl.Enabled = True
        Else
            spacingBInputControl.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the length side: spacing A is enabled only when NumberOfRowsInLength is above
    ''' 1, sharing the Validated event with OnNumberOfRowsInLengthValueValidated.
    ''' </summary>
    Private Sub numberOfRowsInLengthInputControl_Validated(sender As Object, e As EventArgs) Handles numberOfRowsInLengthInputControl.Validated
        If NumberOfRowsInLength > 1 Then
            spacingAInputControl.Enabled = True
        Else
            spacingAInputControl.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for both table layouts: resizes the parent to end 8 pixels below the panel,
    ''' so a panel with Bottom 120 gives a parent height of 128.
    ''' </summary>
    Private Shared Sub TableLayoutPanel_SizeChanged(sender As Object, e As EventArgs) Handles TableLayoutPanel2.SizeChanged, TableLayoutPanel1.SizeChanged

        Dim tableLayoutPanel As TableLayoutPanel = DirectCast(sender, TableLayoutPanel)
        tableLayoutPanel.Parent.Height = tableLayoutPanel.Bottom + 8
        tableLayoutPanel = Nothing

    End Sub
End Class
