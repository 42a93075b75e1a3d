' A WinForms user control for editing how grid-type outlets are arranged in a room: wall
' distances, spacings, counts and raster values in width and in length, plus a symmetry check box.
' Each public numeric property reads and writes one input control, and data bindings connect these
' properties to an outside source. Each Validated handler writes its one value back and then
' raises WithGridArrangementValuesChanged. The owner calls UpdateControls with an orientation and
' spreading to choose which inputs are shown, UpdateRanges to pull limits and computed values from
' WizardResults and push every bound value back, and SetLanguage to set captions. OnLoad runs the
' one-time setup unless the development environment is detected.
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Public Class ArrangementWithGridControl2

#Region "Events"

    ''' <summary>
    ''' Raised after a value has been written to its binding source. It is also raised when the
    ''' symmetric check box changes, except for the change made at load.
    ''' </summary>
    Public Event WithGridArrangementValuesChanged As EventHandler

#End Region

#Region "Fields"

    ''' <summary>
    ''' A CheckStateChanged raised while the check box is initialized at load is not reported through
    ''' WithGridArrangementValuesChanged. InitializeControls clears this flag after that, and
    ''' it is never set again.
    ''' </summary>
    Private IsInitArrangement As Boolean = True
    ''' <summary>
    ''' Backing field of IsSymmetric. It is copied into the check box only at load; afterwards
    ''' UpdateControls and the check-state handler recompute it from the check box, so it follows
    ''' the check box rather than driving it.
    ''' </summary>
    Private _IsSymmetric As Boolean

    Private _WithGrid As Boolean

#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting this after load does not move the check box, and the next UpdateControls call
    ''' overwrites it with the check box state. UpdateRanges reads it to decide whether X1 and Y1
    ''' take computed values.
    ''' </summary>
    Public Property IsSymmetric As Boolean
        Get
            Return _IsSymmetric
        End Get
        Set(value As Boolean)
            _IsSymmetric = value
        End Set
    End Property

    Public Property WithGrid As Boolean
        Get
            Return _WithGrid
        End Get
        Set(value As Boolean)
            _WithGrid = value
        End Set
    End Property

    ''' <summary>
    ''' This and the other numeric properties below have no field of their own. They read and write
    ''' the InternalValue of one input control, so bindings and handlers always see what the control
    ''' currently holds. The binding names used in the handlers match these property names; for
    ''' example, rasterInWidthInputControl is bound as NumberOfGridsInWidth.
    ''' </summary>
    Public Property NumberOfGridsInWidth() As Double
        Get
            Return Me.rasterInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.rasterInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfGridsInLength() As Double
        Get
            Return Me.rasterInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.rasterInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property FrontLengthInLength() As Double
        Get
            Return Me.frontLengthInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.frontLengthInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property FrontLengthInWidth() As Double
        Get
            Return Me.frontLengthInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.frontLengthInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfRowsInWidth() As Double
        Get
            Return Me.numberOfRowsInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfRowsInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfRowsInLength() As Double
        Get
            Return Me.numberOfRowsInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfRowsInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfInWidth() As Double
        Get
            Return Me.numberOfInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfInLength() As Double
        Get
            Return Me.numberOfInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property SpacingB() As Double
        Get
            Return Me.spacingBInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.spacingBInputControl.InternalValue = value
        End Set
    End Property

    Public Property SpacingA() As Double
        Get
            Return Me.spacingAInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.spacingAInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Editable only while the arrangement is not symmetric. In symmetric mode UpdateRanges
    ''' overwrites it with the computed X1 value.
    ''' </summary>
    Public Property DistanceX1() As Double
        Get
            Return Me.distanceX1InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceX1InputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Never editable through the UI, because UpdateControls always disables its input.
    ''' UpdateRanges fills it from the arrangement data.
    ''' </summary>
    Public Property DistanceX2() As Double
        Get
            Return Me.distanceX2InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceX2InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceY1() As Double
        Get
            Return Me.distanceY1InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceY1InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceY2() As Double
        Get
            Return Me.distanceY2InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceY2InputControl.InternalValue = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Setup order is bindings, then check box and enabled states, then handlers. When
    ''' InDevelopmentEnvironment is true the method returns early and none of this control state is
    ''' initialized.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        If (EnvironmentHelper.InDevelopmentEnvironment) Then

            Return

        End If

        Me.InitializeDatabinding()

        Me.InitializeControls()

        Me.AddEventHandler()

    End Sub

    ''' <summary>
    ''' The check box is set while IsInitArrangement is still True. Clearing the flag right
    ''' afterwards means a load-time change raises no WithGridArrangementValuesChanged, while every
    ''' later user toggle does.
    ''' </summary>
    Private Sub InitializeControls()

        Me.InitializeIsSymmetricCheckEdit()

        Me.IsInitArrangement = False

        Me.InitializeInputControls()

        ' Only enabled states are set here. Per-mode visibility comes from the four UpdateFor
        ' methods when the owner calls the overload that takes orientation and spreading.
        Me.UpdateControls()

    End Sub

    ''' <summary>
    ''' Range display is switched on here for the count and front-length inputs. The raster inputs
    ''' get it in UpdateRanges together with their limits.
    ''' </summary>
    Private Sub InitializeInputControls()

        Me.frontLengthInWidthInputControl.RangeIsVisible = True
        Me.frontLengthInLengthInputControl.RangeIsVisible = True
        Me.numberOfRowsInWidthInputControl.RangeIsVisible = True
        Me.numberOfRowsInLengthInputControl.RangeIsVisible = True
        Me.numberOfInLengthInputControl.RangeIsVisible = True
        Me.numberOfInWidthInputControl.RangeIsVisible = True

    End Sub

    ''' <summary>
    ''' The only place where the IsSymmetric field drives the check box. CheckStateChanged fires
    ''' only if this assignment actually changes the state.
    ''' </summary>
    Private Sub InitializeIsSymmetricCheckEdit()

        If (Me.IsSymmetric) Then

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

    ''' <summary>
    ''' Order of steps: set the field from the check box, write it to the source, refresh enabled
    ''' states so X1 and Y1 lock or unlock, then notify. The ?. skips the write when no IsSymmetric
    ''' binding exists. The Else branch clears the flag if this runs during load.
    ''' </summary>
    Private Sub OnSymmetricCheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles isSymmetricCheckEdit.CheckStateChanged

        Me.IsSymmetric = Me.isSymmetricCheckEdit.CheckState = CheckState.Checked

        Me.DataBindings("IsSymmetric")?.WriteValue()

        Me.UpdateControls()

        If Not IsInitArrangement Then

            RaiseEvent WithGridArrangementValuesChanged(Me, e)

        Else

            IsInitArrangement = False

        End If

    End Sub

    ''' <summary>
    ''' Picks one of four layouts from the orientation and spreading pair; any other combination
    ''' leaves visibility as it was. The general UpdateControls always runs afterwards and overrides
    ''' Enabled for the raster and spacing inputs, so in Widthwise/Discrete, for example, spacing A
    ''' and B are shown but disabled.
    ''' </summary>
    Friend Sub UpdateControls(ByVal orientation As Orientation, ByVal spreading As Spreading, ByVal withOptions As Boolean)

        If (orientation = Orientation.Widthwise AndAlso spreading = Spreading.Continuous) Then

            Me.UpdateForWidthwiseAndContinuous()

        ElseIf (orientation = Orientation.Widthwise AndAlso spreading = Spreading.Discrete) Then

            Me.UpdateForWidthwiseAndDiscrete()

        ElseIf (orientation = Orientation.Lengthwise AndAlso spreading = Spreading.Continuous) Then

            Me.UpdateForLengthwiseAndContinuous()

        ElseIf (orientation = Orientation.Lengthwise AndAlso spreading = Spreading.Discrete) Then

            Me.UpdateForLengthwiseAndDiscrete()

        End If

        Me.UpdateControls()

    End Sub

    ''' <summary>
    ''' Discrete layouts show the count and spacing inputs and hide the rows and front-length
    ''' inputs. The Widthwise/Discrete layout sets the same states. Neither touches the raster
    ''' inputs, so those keep the visibility left by the previous layout.
    ''' </summary>
    Private Sub UpdateForLengthwiseAndDiscrete()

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
    ''' Lengthwise/Continuous: on the width side the rows and raster inputs are shown; on the length
    ''' side only front length is shown.
    ''' </summary>
    Private Sub UpdateForLengthwiseAndContinuous()

        Me.numberOfInWidthInputControl.Enabled = False
        Me.numberOfInWidthInputControl.Visible = False

        Me.numberOfRowsInWidthInputControl.Enabled = True
        Me.numberOfRowsInWidthInputControl.Visible = True

        Me.spacingBInputControl.Enabled = False
        Me.spacingBInputControl.Visible = False

        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputControl.Visible = False

        Me.rasterInWidthInputControl.Enabled = True
        Me.rasterInWidthInputControl.Visible = True

        Me.numberOfInLengthInputControl.Enabled = False
        Me.numberOfInLengthInputControl.Visible = False

        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputControl.Visible = False

        Me.spacingAInputControl.Enabled = False
        Me.spacingAInputControl.Visible = False

        Me.frontLengthInLengthInputControl.Enabled = True
        Me.frontLengthInLengthInputControl.Visible = True

        Me.rasterInLengthInputControl.Enabled = False
        Me.rasterInLengthInputControl.Visible = False

    End Sub

    Private Sub UpdateForWidthwiseAndDiscrete()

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
    ''' Widthwise/Continuous mirrors the lengthwise case: on the width side only front length is
    ''' shown; on the length side the rows and raster inputs are shown.
    ''' </summary>
    Private Sub UpdateForWidthwiseAndContinuous()

        Me.numberOfInWidthInputControl.Enabled = False
        Me.numberOfInWidthInputControl.Visible = False

        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputControl.Visible = False

        Me.spacingBInputControl.Enabled = False
        Me.spacingBInputControl.Visible = False

        Me.frontLengthInWidthInputControl.Enabled = True
        Me.frontLengthInWidthInputControl.Visible = True

        Me.rasterInWidthInputControl.Enabled = False
        Me.rasterInWidthInputControl.Visible = False

        Me.numberOfInLengthInputControl.Enabled = False
        Me.numberOfInLengthInputControl.Visible = False

        Me.numberOfRowsInLengthInputControl.Enabled = True
        Me.numberOfRowsInLengthInputControl.Visible = True

        Me.spacingAInputControl.Enabled = False
        Me.spacingAInputControl.Visible = False

        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputControl.Visible = False

        Me.rasterInLengthInputControl.Enabled = True
        Me.rasterInLengthInputControl.Visible = True

    End Sub

    ''' <summary>
    ''' Sets the enabled states shared by every layout and leaves visibility alone, so hidden inputs
    ''' stay hidden. Raster is always editable. Spacing A and B are read-only because UpdateRanges
    ''' writes their computed values.
    ''' </summary>
    Friend Sub UpdateControls()

        Me.rasterInWidthInputControl.Enabled = True

        Me.rasterInLengthInputControl.Enabled = True

        Me.spacingAInputControl.Enabled = False
        Me.spacingBInputControl.Enabled = False

        ' Re-derives the field from the check box so it matches what the user sees.
        Me.IsSymmetric = Me.isSymmetricCheckEdit.CheckState = CheckState.Checked

        ' When symmetric, X1 and Y1 are locked because UpdateRanges fills them from computed
        ' values. X2 and Y2 are locked in every case.
        Me.distanceX1InputControl.Enabled = Not Me.IsSymmetric
        Me.distanceY1InputControl.Enabled = Not Me.IsSymmetric

        Me.distanceX2InputControl.Enabled = False
        Me.distanceY2InputControl.Enabled = False

    End Sub

    ''' <summary>
    ''' Needs an ITranslatingService registered with ServiceLocator.Current, otherwise GetInstance
    ''' throws. Check box and group captions pass through Translate here. The input controls only
    ''' receive LabelID keys, which this method does not translate.
    ''' </summary>
    Friend Sub SetLanguage()

        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.isSymmetricCheckEdit.Properties.Caption = translationService.Translate("Symmetrical arrangement")

        Me.WidthLayoutControlGroup.Text = translationService.Translate("Distances/Spacing and number of diffusers in width")

        Me.LengthLayoutControlGroup.Text = translationService.Translate("Distances/Spacing and number of diffusers in length")

        ' The count and rows inputs on both sides share one label key.
        Me.numberOfInLengthInputControl.LabelID = "Number of diff."

        Me.numberOfInWidthInputControl.LabelID = "Number of diff."

        Me.numberOfRowsInLengthInputControl.LabelID = "Number of diff."

        Me.numberOfRowsInWidthInputControl.LabelID = "Number of diff."

        Me.spacingAInputControl.LabelID = "Spacing A"

        Me.spacingBInputControl.LabelID = "Spacing B"

        Me.distanceWidthSimpleLabelItem.Text = translationService.Translate("Distance from wall")

        Me.distanceLengthSimpleLabelItem.Text = translationService.Translate("Distance from wall")

        Me.frontLengthInLengthInputControl.LabelID = "Front length"

        Me.frontLengthInWidthInputControl.LabelID = "Front length"

        Me.rasterInLengthInputControl.LabelID = "Raster"

        Me.rasterInWidthInputControl.LabelID = "Raster"

    End Sub

    ''' <summary>
    ''' Validated runs after the control accepts its input. Each handler of this kind first writes
    ''' its one bound property to the source, so listeners of WithGridArrangementValuesChanged read
    ''' the new value. There is no ?. here, so a binding under that name must exist.
    ''' </summary>
    Private Sub OnNumberOfInWidthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numberOfInWidthInputControl.Validated

        Me.DataBindings("NumberOfInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnNumberOfRowsInWidthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numberOfRowsInWidthInputControl.Validated

        Me.DataBindings("NumberOfRowsInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnSpacingAValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles spacingAInputControl.Validated

        Me.DataBindings("SpacingA").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnSpacingBValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles spacingBInputControl.Validated

        Me.DataBindings("SpacingB").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnFrontLengthInWidthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles frontLengthInWidthInputControl.Validated

        Me.DataBindings("FrontLengthInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    ''' <summary>
    ''' The width raster input is bound under the name NumberOfGridsInWidth.
    ''' </summary>
    Private Sub OnRasterInWidthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rasterInWidthInputControl.Validated

        Me.DataBindings("NumberOfGridsInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceX1ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles distanceX1InputControl.Validated

        Me.DataBindings("DistanceX1").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    ''' <summary>
    ''' Its input is disabled by UpdateControls; the value normally arrives through UpdateRanges.
    ''' </summary>
    Private Sub OnDistanceX2ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles distanceX2InputControl.Validated

        Me.DataBindings("DistanceX2").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnNumberOfInLengthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numberOfInLengthInputControl.Validated

        Me.DataBindings("NumberOfInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnNumberOfRowsInLengthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numberOfRowsInLengthInputControl.Validated

        Me.DataBindings("NumberOfRowsInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnFrontLengthInLengthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles frontLengthInLengthInputControl.Validated

        Me.DataBindings("FrontLengthInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    ''' <summary>
    ''' The length raster input is bound under the name NumberOfGridsInLength.
    ''' </summary>
    Private Sub OnRasterInLengthValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rasterInLengthInputControl.Validated

        Me.DataBindings("NumberOfGridsInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceY1ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles distanceY1InputControl.Validated

        Me.DataBindings("DistanceY1").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceY2ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles distanceY2InputControl.Validated

        Me.DataBindings("DistanceY2").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    ''' <summary>
    ''' Refreshes limits and derived values from the wizard's arrangement data, clamps the inputs,
    ''' then writes every bound value back. EvaluateMaxAndMinValues and Recalculate run first, so
    ''' every Min, Max and Value read below reflects their result.
    ''' </summary>
    Public Sub UpdateRanges(ByVal wizardResults As WizardResults)

        Dim arrangementData As OutletArrangementData = wizardResults.RoomWizardData.ArrangementData
        arrangementData.EvaluateMaxAndMinValues()
        arrangementData.Recalculate()

        ' Only in symmetric mode do X1 and Y1 take computed values. Otherwise the user's entries
        ' are kept and are only clamped to the new maximum further down.
        If (Me.IsSymmetric) Then

            Me.distanceX1InputControl.InternalValue = arrangementData.X1.Value
            Me.distanceY1InputControl.InternalValue = arrangementData.Y1.Value

        End If

        Me.distanceX1InputControl.MinValue = arrangementData.X1.MinValue
        Me.distanceX1InputControl.MaxValue = arrangementData.X1.MaxValue

        Me.distanceY1InputControl.MinValue = arrangementData.Y1.MinValue
        Me.distanceY1InputControl.MaxValue = arrangementData.Y1.MaxValue

        ' X2 and Y2 are overwritten every time, because they are derived and never typed by the
        ' user.
        Me.distanceX2InputControl.InternalValue = arrangementData.X2
        Me.distanceY2InputControl.InternalValue = arrangementData.Y2

        ' The maximum is floored at 1 so the range cannot invert. If ElementsInWidth.MaxValue is 0
        ' the range becomes 1..1; if it is 4 the range is 1..4.
        numberOfInWidthInputControl.MinValue = 1
        numberOfInWidthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInWidth.MaxValue)

        numberOfRowsInWidthInputControl.MinValue = 1
        numberOfRowsInWidthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInWidth.MaxValue)

        ' Raster limits are copied as they are, with no floor applied.
        rasterInWidthInputControl.MinValue = arrangementData.SpacingInX.MinValue
        rasterInWidthInputControl.MaxValue = arrangementData.SpacingInX.MaxValue
        rasterInWidthInputControl.RangeIsVisible = True

        ' Spacing B comes straight from the computed value; its input is disabled, so there is no
        ' user entry to keep.
        spacingBInputControl.InternalValue = arrangementData.B.Value

        numberOfInLengthInputControl.MinValue = 1
        numberOfInLengthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInLength.MaxValue)

        numberOfRowsInLengthInputControl.MinValue = 1
        numberOfRowsInLengthInputControl.MaxValue = System.Math.Max(1, arrangementData.ElementsInLength.MaxValue)

        rasterInLengthInputControl.MinValue = arrangementData.SpacingInY.MinValue
        rasterInLengthInputControl.MaxValue = arrangementData.SpacingInY.MaxValue
        rasterInLengthInputControl.RangeIsVisible = True

        spacingAInputControl.InternalValue = arrangementData.A.Value

        ' Clamping runs after every MaxValue has been set, so each value is checked against its
        ' new limit. X2 and Y2 get no new maximum here and are checked against whatever they
        ' already had.
        AdjustMinMaxValueForControl(Me.distanceX1InputControl)
        AdjustMinMaxValueForControl(Me.distanceY1InputControl)
        AdjustMinMaxValueForControl(Me.distanceX2InputControl)
        AdjustMinMaxValueForControl(Me.distanceY2InputControl)

        AdjustMinMaxValueForControl(numberOfInWidthInputControl)
        AdjustMinMaxValueForControl(numberOfRowsInWidthInputControl)
        AdjustMinMaxValueForControl(rasterInWidthInputControl)

        AdjustMinMaxValueForControl(numberOfInLengthInputControl)
        AdjustMinMaxValueForControl(numberOfRowsInLengthInputControl)
        AdjustMinMaxValueForControl(rasterInLengthInputControl)

        ' Pushes every bound property to the source so computed and clamped values reach it.
        ' Unlike the Validated handlers, this raises no WithGridArrangementValuesChanged.
        Me.DataBindings("IsSymmetric").WriteValue()
        Me.DataBindings("NumberOfInWidth").WriteValue()
        Me.DataBindings("NumberOfRowsInWidth").WriteValue()
        Me.DataBindings("SpacingA").WriteValue()
        Me.DataBindings("SpacingB").WriteValue()
        Me.DataBindings("FrontLengthInWidth").WriteValue()
        Me.DataBindings("NumberOfGridsInWidth").WriteValue()
        Me.DataBindings("DistanceX1").WriteValue()
        Me.DataBindings("DistanceX2").WriteValue()
        Me.DataBindings("NumberOfInLength").WriteValue()
        Me.DataBindings("NumberOfRowsInLength").WriteValue()
        Me.DataBindings("FrontLengthInLength").WriteValue()
        Me.DataBindings("NumberOfGridsInLength").WriteValue()
        Me.DataBindings("DistanceY1").WriteValue()
        Me.DataBindings("DistanceY2").WriteValue()

    End Sub

    ''' <summary>
    ''' Clamps from above only. A value of 7 with maximum 5 becomes 5; a value of 0 with minimum 1
    ''' stays 0, because MinValue is not applied.
    ''' </summary>
    Private Shared Sub AdjustMinMaxValueForControl(ByVal inputControl As InputControl)
        inputControl.InternalValue = System.Math.Min(inputControl.InternalValue, inputControl.MaxValue)
    End Sub

    ''' <summary>
    ''' Visibility and text are set together, so the caller controls both in one call.
    ''' </summary>
    Public Sub UpdateTotalLengthInfoLabel(ByVal infoText As String, ByVal enable As Boolean)

        Me.totalLengthLabelItem.Visible = enable
        Me.totalLengthLabelItem.Text = infoText

    End Sub

    ''' <summary>
    ''' Keeps the parent's height fitted to the panel plus an 8-pixel margin. A panel with Top 10
    ''' and Height 100 has Bottom 110, giving a parent height of 118. Because it works from sender,
    ''' one shared handler serves both panels; sender must be a TableLayoutPanel that has a parent.
    ''' </summary>
    Private Shared Sub TableLayoutPanel_SizeChanged(sender As Object, e As EventArgs) Handles TableLayoutPanel1.SizeChanged, TableLayoutPanel2.SizeChanged
        With DirectCast(sender, TableLayoutPanel)
            .Parent.Height = .Bottom + 8
        End With
    End Sub

#End Region

End Class
