' Presents the with-grid arrangement as a set of input controls and exposes each value as a Double
' property that reads and writes the matching input's InternalValue. The host binds those
' properties through DataBindings. Each input's Validated handler pushes its value back to the
' bound source with WriteValue and then raises WithGridArrangementValuesChanged. UpdateControls
' with an orientation and spreading picks which inputs are shown, and the parameterless
' UpdateControls then applies the enablement rules shared by every layout, including the symmetry
' switch. UpdateRanges pulls limits and derived values from the wizard's arrangement data, caps
' values at their maxima and writes every binding back.
Imports DevExpress.XtraEditors.Controls

Imports CommonServiceLocator

Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirWaterSystems.Data


Public Class ArrangementWithGridControl

    ''' <summary>
    ''' Raised after a bound value has been written back to its source or the symmetry option
    ''' changes. The sender is this control and the args are those of the triggering event.
    ''' UpdateRanges writes values without raising it.
    ''' </summary>
    Public Event WithGridArrangementValuesChanged As EventHandler

    ''' <summary>
    ''' Mirrors the check box. The check-state handler and the parameterless UpdateControls
    ''' overwrite it from the check box, while InitializeIsSymmetricCheckEdit copies it the other
    ''' way during load.
    ''' </summary>
    Public Property IsSymmetric As Boolean
    Public Property WithGrid As Boolean

#Region "Properties"

    ''' <summary>
    ''' Holds no state of its own: the value lives in the raster-in-width input. Its binding is
    ''' named NumberOfGridsInWidth, and that is the name OnRasterInWidthValueValidated and
    ''' UpdateRanges write back, so renaming either side must keep the two in step.
    ''' </summary>
    Public Property NumberOfGridsInWidth As Double
        Get
            Return Me.rasterInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.rasterInWidthInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the raster-in-length input under the NumberOfGridsInLength binding name, the same
    ''' pairing as the width property above.
    ''' </summary>
    Public Property NumberOfGridsInLength As Double
        Get
            Return Me.rasterInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.rasterInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property FrontLengthInLength As Double
        Get
            Return Me.frontLengthInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.frontLengthInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property FrontLengthInWidth As Double
        Get
            Return Me.frontLengthInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.frontLengthInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfRowsInWidth As Double
        Get
            Return Me.numberOfRowsInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfRowsInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfRowsInLength As Double
        Get
            Return Me.numberOfRowsInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfRowsInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfInWidth As Double
        Get
            Return Me.numberOfInWidthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfInWidthInputControl.InternalValue = value
        End Set
    End Property

    Public Property NumberOfInLength As Double
        Get
            Return Me.numberOfInLengthInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.numberOfInLengthInputControl.InternalValue = value
        End Set
    End Property

    Public Property SpacingB As Double
        Get
            Return Me.spacingBInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.spacingBInputControl.InternalValue = value
        End Set
    End Property

    Public Property SpacingA As Double
        Get
            Return Me.spacingAInputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.spacingAInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Editable only while the arrangement is not symmetric. In symmetric mode UpdateRanges
    ''' replaces it with the recalculated X1 from the arrangement data.
    ''' </summary>
    Public Property DistanceX1 As Double
        Get
            Return Me.distanceX1InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceX1InputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' UpdateControls always disables this input, and UpdateRanges always overwrites it from the
    ''' arrangement data's X2, so from the user's side it only shows a result.
    ''' </summary>
    Public Property DistanceX2 As Double
        Get
            Return Me.distanceX2InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceX2InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceY1 As Double
        Get
            Return Me.distanceY1InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceY1InputControl.InternalValue = value
        End Set
    End Property

    Public Property DistanceY2 As Double
        Get
            Return Me.distanceY2InputControl.InternalValue
        End Get
        Set(ByVal value As Double)
            Me.distanceY2InputControl.InternalValue = value
        End Set
    End Property

#End Region
#Region "Events"

    ''' <summary>
    ''' Initialisation runs only when EnvironmentHelper does not report the development environment;
    ''' otherwise no check state, range display or layout rules are applied. The base OnLoad runs
    ''' last, so Load subscribers see the initialised controls.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Not EnvironmentHelper.InDevelopmentEnvironment Then

            Me.InitializeDatabinding()

            Me.InitializeControls()

            Me.AddEventHandler()
        End If

        MyBase.OnLoad(e)
    End Sub

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Order matters: the check box is set from IsSymmetric first, because UpdateControls reads the
    ''' check box back into IsSymmetric and would otherwise overwrite the loaded value.
    ''' </summary>
    Private Sub InitializeControls()
        Me.InitializeIsSymmetricCheckEdit()
        Me.InitializeInputControls()

        Me.UpdateControls()

    End Sub

    ''' <summary>
    ''' Turns on range display for the front-length, row and count inputs. The raster inputs get
    ''' theirs in UpdateRanges, once their limits are known.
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
    ''' When this changes the check state, OnSymmetricCheckStateChanged runs as well. It writes the
    ''' IsSymmetric binding, refreshes the controls and raises WithGridArrangementValuesChanged, all
    ''' while the control is still loading.
    ''' </summary>
    Private Sub InitializeIsSymmetricCheckEdit()

        If Me.IsSymmetric Then
            Me.isSymmetricCheckEdit.CheckState = CheckState.Checked
        Else
            Me.isSymmetricCheckEdit.CheckState = CheckState.Unchecked
        End If

    End Sub

#End Region
#Region "Add/Remove Eventhandler"

    Private Sub AddEventHandler()
    End Sub

    Private Sub RemoveEventHandler()
    End Sub

#End Region
#Region "DataBinding"

    Private Sub InitializeDatabinding()
    End Sub

#End Region
#Region "Eventhandler"

    ''' <summary>
    ''' IsSymmetric is stored and written to the bound source before UpdateControls toggles the X1
    ''' and Y1 inputs, and listeners are told last so they read the stored value. The binding looked
    ''' up by the name IsSymmetric is used directly, so the host must have bound that property.
    ''' </summary>
    Private Sub OnSymmetricCheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles isSymmetricCheckEdit.CheckStateChanged
        Me.IsSymmetric = Me.isSymmetricCheckEdit.CheckState = CheckState.Checked

        Me.DataBindings("IsSymmetric").WriteValue()

        Me.UpdateControls()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)
    End Sub

#End Region
#Region "UpdateControls"

    ''' <summary>
    ''' Picks one of four visibility layouts from orientation and spreading, then always finishes
    ''' with the parameterless UpdateControls, whose Enabled settings win for the raster and spacing
    ''' inputs. A combination outside the four changes no visibility and only gets that final pass.
    ''' </summary>
    Friend Sub UpdateControls(ByVal arrangementOrientation As Orientation, ByVal arrangementSpreading As Spreading, ByVal withOptions As Boolean)

        If arrangementOrientation = Orientation.Widthwise AndAlso arrangementSpreading = Spreading.Continuous Then
            Me.UpdateForWidthwiseAndContinuous()
        ElseIf arrangementOrientation = Orientation.Widthwise AndAlso arrangementSpreading = Spreading.Discrete Then
            Me.UpdateForWidthwiseAndDiscrete()
        ElseIf arrangementOrientation = Orientation.Lengthwise AndAlso arrangementSpreading = Spreading.Continuous Then
            Me.UpdateForLengthwiseAndContinuous()
        ElseIf arrangementOrientation = Orientation.Lengthwise AndAlso arrangementSpreading = Spreading.Discrete Then
            Me.UpdateForLengthwiseAndDiscrete()
        End If

        Me.UpdateControls()

    End Sub

    ''' <summary>
    ''' The discrete layout shows the counts and spacings in both directions and hides the row and
    ''' front-length inputs. The raster inputs are not touched here, so they keep whatever
    ''' visibility the previous layout left. Spacing A and B are enabled here, but the later
    ''' UpdateControls pass disables them again.
    ''' </summary>
    Private Sub UpdateForLengthwiseAndDiscrete()

        ' Update Fields
        Me.numberOfInWidthInputControl.Enabled = True
        Me.numberOfInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.spacingBInputControl.Enabled = True
        Me.spacingBInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfInLengthInputControl.Enabled = True
        Me.numberOfInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.spacingAInputControl.Enabled = True
        Me.spacingAInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

    End Sub

    ''' <summary>
    ''' The lengthwise continuous layout shows rows and raster in width plus front length in length,
    ''' and hides everything else. UpdateForWidthwiseAndContinuous is its mirror image.
    ''' </summary>
    Private Sub UpdateForLengthwiseAndContinuous()

        ' Update Fields
        Me.numberOfInWidthInputControl.Enabled = False
        Me.numberOfInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfRowsInWidthInputControl.Enabled = True
        Me.numberOfRowsInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.spacingBInputControl.Enabled = False
        Me.spacingBInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' This Enabled value does not last: UpdateControls afterwards enables both raster inputs
        ' whatever their visibility, so only the visibility set here persists.
        Me.rasterInWidthInputControl.Enabled = True
        Me.rasterInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.numberOfInLengthInputControl.Enabled = False
        Me.numberOfInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.spacingAInputControl.Enabled = False
        Me.spacingAInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.frontLengthInLengthInputControl.Enabled = True
        Me.frontLengthInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.rasterInLengthInputControl.Enabled = False
        Me.rasterInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

    End Sub

    ''' <summary>
    ''' Sets exactly the same states as UpdateForLengthwiseAndDiscrete, so orientation makes no
    ''' difference once spreading is discrete.
    ''' </summary>
    Private Sub UpdateForWidthwiseAndDiscrete()

        ' Update Fields
        Me.numberOfInWidthInputControl.Enabled = True
        Me.numberOfInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.spacingBInputControl.Enabled = True
        Me.spacingBInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.frontLengthInWidthInputControl.Enabled = False
        Me.frontLengthInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfInLengthInputControl.Enabled = True
        Me.numberOfInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.numberOfRowsInLengthInputControl.Enabled = False
        Me.numberOfRowsInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.spacingAInputControl.Enabled = True
        Me.spacingAInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

    End Sub

    ''' <summary>
    ''' Mirror of the lengthwise continuous layout: front length in width, plus rows and raster in
    ''' length, are shown. Setting rasterInWidth to disabled is undone by the UpdateControls pass
    ''' that follows, which leaves only its hidden visibility in effect.
    ''' </summary>
    Private Sub UpdateForWidthwiseAndContinuous()

        Me.numberOfInWidthInputControl.Enabled = False
        Me.numberOfInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfRowsInWidthInputControl.Enabled = False
        Me.numberOfRowsInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.spacingBInputControl.Enabled = False
        Me.spacingBInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.frontLengthInWidthInputControl.Enabled = True
        Me.frontLengthInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.rasterInWidthInputControl.Enabled = False
        Me.rasterInWidthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfInLengthInputControl.Enabled = False
        Me.numberOfInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.numberOfRowsInLengthInputControl.Enabled = True
        Me.numberOfRowsInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

        Me.spacingAInputControl.Enabled = False
        Me.spacingAInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.frontLengthInLengthInputControl.Enabled = False
        Me.frontLengthInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        Me.rasterInLengthInputControl.Enabled = True
        Me.rasterInLengthInputLayoutControl.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

    End Sub

    ''' <summary>
    ''' Applies the rules shared by every layout and runs after each layout method, so its Enabled
    ''' values override theirs. Both raster inputs become editable, both spacings read-only, and X2
    ''' and Y2 always read-only. X1 and Y1 follow the check box: checked makes IsSymmetric True and
    ''' disables both.
    ''' </summary>
    Friend Sub UpdateControls()
        ' Update Fields
        Me.rasterInWidthInputControl.Enabled = True
        Me.rasterInLengthInputControl.Enabled = True

        Me.spacingAInputControl.Enabled = False
        Me.spacingBInputControl.Enabled = False

        ' Reads the check box rather than the property, so an IsSymmetric value set by the host
        ' after load is replaced by the visible check state.
        Me.IsSymmetric = Me.isSymmetricCheckEdit.CheckState = CheckState.Checked

        Me.distanceX1InputControl.Enabled = Not Me.IsSymmetric
        Me.distanceY1InputControl.Enabled = Not Me.IsSymmetric

        Me.distanceX2InputControl.Enabled = False
        Me.distanceY2InputControl.Enabled = False

    End Sub

    ''' <summary>
    ''' Resolves the translating service through the global ServiceLocator on every call, so the
    ''' service must be registered before this runs. Group captions and label items get translated
    ''' text, while the input controls receive their LabelID keys exactly as written.
    ''' </summary>
    Friend Sub SetLanguage()
        Dim service = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.isSymmetricCheckEdit.Properties.Caption = service.Translate("Symmetrical arrangement")
        Me.WidthLayoutControlGroup.CustomizationFormText = service.Translate("Distances/Spacing and number of diffusers in width")
        Me.WidthLayoutControlGroup.Text = service.Translate("Distances/Spacing and number of diffusers in width")
        Me.LengthLayoutControlGroup.Text = service.Translate("Distances/Spacing and number of diffusers in length")

        ' Counts and rows share one key, as do the front-length pair and the raster pair, so the
        ' matching width and length inputs show identical labels.
        Me.numberOfInLengthInputControl.LabelID = "Number of diff."
        Me.numberOfInWidthInputControl.LabelID = "Number of diff."

        Me.numberOfRowsInLengthInputControl.LabelID = "Number of diff."
        Me.numberOfRowsInWidthInputControl.LabelID = "Number of diff."

        Me.spacingAInputControl.LabelID = "Spacing A"
        Me.spacingBInputControl.LabelID = "Spacing B"

        Me.distanceWidthSimpleLabelItem.Text = service.Translate("Distance from wall")
        Me.distanceLengthSimpleLabelItem.Text = service.Translate("Distance from wall")

        Me.frontLengthInLengthInputControl.LabelID = "Front length"
        Me.frontLengthInWidthInputControl.LabelID = "Front length"

        Me.rasterInLengthInputControl.LabelID = "Raster"
        Me.rasterInWidthInputControl.LabelID = "Raster"

    End Sub

#End Region
#Region "Binding eventhandlers"

    ''' <summary>
    ''' Every Validated handler follows one pattern. It writes the property of the same name, which
    ''' reads the input's InternalValue, into its binding, then notifies listeners. The name passed
    ''' to DataBindings must match a property the host has bound.
    ''' </summary>
    Private Sub OnNumberOfInWidthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles numberOfInWidthInputControl.Validated
        Me.DataBindings("NumberOfInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnNumberOfRowsInWidthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles numberOfRowsInWidthInputControl.Validated
        Me.DataBindings("NumberOfRowsInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnSpacingAValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles spacingAInputControl.Validated
        Me.DataBindings("SpacingA").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)
    End Sub

    Private Sub OnSpacingBValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles spacingBInputControl.Validated
        Me.DataBindings("SpacingB").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnFrontLengthInWidthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles frontLengthInWidthInputControl.Validated
        Me.DataBindings("FrontLengthInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    ''' <summary>
    ''' The raster input writes the NumberOfGridsInWidth binding, not one named after raster,
    ''' because that is the property wrapping this control.
    ''' </summary>
    Private Sub OnRasterInWidthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles rasterInWidthInputControl.Validated
        Me.DataBindings("NumberOfGridsInWidth").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceX1ValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles distanceX1InputControl.Validated
        Me.DataBindings("DistanceX1").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceX2ValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles distanceX2InputControl.Validated
        Me.DataBindings("DistanceX2").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnNumberOfInLengthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles numberOfInLengthInputControl.Validated
        Me.DataBindings("NumberOfInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnNumberOfRowsInLengthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles numberOfRowsInLengthInputControl.Validated
        Me.DataBindings("NumberOfRowsInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnFrontLengthInLengthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles frontLengthInLengthInputControl.Validated
        Me.DataBindings("FrontLengthInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    ''' <summary>
    ''' Same pairing in length: the raster-in-length input writes the NumberOfGridsInLength binding.
    ''' </summary>
    Private Sub OnRasterInLengthValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles rasterInLengthInputControl.Validated
        Me.DataBindings("NumberOfGridsInLength").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceY1ValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles distanceY1InputControl.Validated
        Me.DataBindings("DistanceY1").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

    Private Sub OnDistanceY2ValueValidated(ByVal sender As Object, ByVal e As EventArgs) Handles distanceY2InputControl.Validated
        Me.DataBindings("DistanceY2").WriteValue()

        RaiseEvent WithGridArrangementValuesChanged(Me, e)

    End Sub

#End Region


    ''' <summary>
    ''' First asks the arrangement data to evaluate its limits and recalculate, then copies limits
    ''' and derived values into the inputs. It caps the inputs at their new maxima and writes every
    ''' binding. No change event is raised here, so a caller that needs listeners informed has to
    ''' raise or trigger one itself.
    ''' </summary>
    Public Sub UpdateRanges(ByVal wizardResults As WizardResults)

        ' Update Ranges
        Dim outletData = wizardResults.RoomWizardData.ArrangementData

        ' make sure that the actualized value is inside the min/max range
        outletData.EvaluateMaxAndMinValues()

        ' Recalculate values to get consistency (e.g. between X1 and X2).
        outletData.Recalculate()

        ' In symmetric mode X1 and Y1 come from the recalculated data. Otherwise the user's
        ' entries stay and only their limits change.
        If Me.IsSymmetric Then
            Me.distanceX1InputControl.InternalValue = outletData.X1.Value
            Me.distanceY1InputControl.InternalValue = outletData.Y1.Value
        End If

        Me.distanceX1InputControl.MinValue = outletData.X1.MinValue
        Me.distanceX1InputControl.MaxValue = outletData.X1.MaxValue
        Me.distanceY1InputControl.MinValue = outletData.Y1.MinValue
        Me.distanceY1InputControl.MaxValue = outletData.Y1.MaxValue

        ' X2 and Y2 are overwritten unconditionally, matching their read-only state in
        ' UpdateControls.
        Me.distanceX2InputControl.InternalValue = outletData.X2
        Me.distanceY2InputControl.InternalValue = outletData.Y2

        ' Counts never go below 1, and the upper limit is floored at 1. For example,
        ' ElementsInWidth.MaxValue = 0 gives the range 1..1. The count and row inputs in width
        ' share the same maximum.
        Me.numberOfInWidthInputControl.MinValue = 1
        Me.numberOfInWidthInputControl.MaxValue = System.Math.Max(1, outletData.ElementsInWidth.MaxValue)

        Me.numberOfRowsInWidthInputControl.MinValue = 1
        Me.numberOfRowsInWidthInputControl.MaxValue = System.Math.Max(1, outletData.ElementsInWidth.MaxValue)

        ' Raster limits come from SpacingInX here and SpacingInY for length. Range display for the
        ' raster inputs is switched on here rather than in InitializeInputControls.
        Me.rasterInWidthInputControl.MinValue = outletData.SpacingInX.MinValue
        Me.rasterInWidthInputControl.MaxValue = outletData.SpacingInX.MaxValue
        Me.rasterInWidthInputControl.RangeIsVisible = True

        ' The spacings are read-only in the UI, so they are simply refreshed from the data: B sits
        ' with the width inputs and A with the length inputs. Neither spacing is capped below.
        Me.spacingBInputControl.InternalValue = outletData.B.Value

        Me.numberOfInLengthInputControl.MinValue = 1
        Me.numberOfInLengthInputControl.MaxValue = System.Math.Max(1, outletData.ElementsInLength.MaxValue)

        Me.numberOfRowsInLengthInputControl.MinValue = 1
        Me.numberOfRowsInLengthInputControl.MaxValue = System.Math.Max(1, outletData.ElementsInLength.MaxValue)

        Me.rasterInLengthInputControl.MinValue = outletData.SpacingInY.MinValue
        Me.rasterInLengthInputControl.MaxValue = outletData.SpacingInY.MaxValue
        Me.rasterInLengthInputControl.RangeIsVisible = True

        Me.spacingAInputControl.InternalValue = outletData.A.Value

        'Adjusts min and max values
        AdjustMinMaxValueForControl(Me.distanceX1InputControl)
        ' Capping runs after every limit is set and before the write-back, so the bound source
        ' receives the capped values. The front-length and spacing inputs are not included.
        AdjustMinMaxValueForControl(Me.distanceY1InputControl)
        AdjustMinMaxValueForControl(Me.distanceX2InputControl)
        AdjustMinMaxValueForControl(Me.distanceY2InputControl)
        AdjustMinMaxValueForControl(Me.numberOfInWidthInputControl)
        AdjustMinMaxValueForControl(Me.numberOfRowsInWidthInputControl)
        AdjustMinMaxValueForControl(Me.rasterInWidthInputControl)
        AdjustMinMaxValueForControl(Me.numberOfInLengthInputControl)
        AdjustMinMaxValueForControl(Me.numberOfRowsInLengthInputControl)
        AdjustMinMaxValueForControl(Me.rasterInLengthInputControl)
        ' Write control values to formular values
        Me.DataBindings("IsSymmetric").WriteValue()
        ' Writes every bound property, including ones not changed above, so the source matches the
        ' controls afterwards. Each named binding must exist on this control.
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
    ''' Caps at MaxValue only and never raises a value to MinValue. A value of 12 with maximum 8
    ''' becomes 8, while 0 with minimum 1 stays 0.
    ''' </summary>
    Private Shared Sub AdjustMinMaxValueForControl(ByVal inputControl As InputControl)
        inputControl.InternalValue = System.Math.Min(inputControl.InternalValue, inputControl.MaxValue)

    End Sub

    ''' <summary>
    ''' The text is set even when the label is hidden, so a later call that only enables it shows
    ''' whatever text that call passes.
    ''' </summary>
    Public Sub UpdateTotalLengthInfoLabel(ByVal infoText As String, ByVal enable As Boolean)
        If enable Then
            Me.totalLengthLabelItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            Me.totalLengthLabelItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        Me.totalLengthLabelItem.Text = infoText
    End Sub

End Class
