' Lets the user choose between entering an air change rate or an air volume flow: two check edits
' pick the mode, and each mode's input box is enabled only while its box is checked. The four
' properties hold the shared state; the bound values must be set before load, because
' InitializeControls copies them into the inputs and then sets the check edits, which fires the
' check handlers. Validated input is written back through the "AirChangeRate" and "AirVolumeFlow"
' data bindings, and AirPropertyValuesChanged tells listeners. UpdateRanges derives the
' volume-flow limits from the room's dimensions and clamps the current value.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator
Imports Tools.Interchange

Partial Public Class AirWaterSystemsAirPropertyControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    REM Event fired when values are changed by the user
    Public Event AirPropertyValuesChanged As System.EventHandler

    Dim _isInit As Boolean = True
    ''' <summary>
    ''' Lets the first pass through the volume-flow check handler in volume-flow mode run without
    ''' raising AirPropertyValuesChanged.
    ''' </summary>
    Dim _isInitVolumeflow As Boolean = True
    Dim _isInitAirChangeRate As Boolean = False

    Property IsAirChangeRate As Boolean


    Property IsAirVolumeFlow As Boolean


    Property AirChangeRate As Double

    Property AirVolumeFlow As Double


    Sub New()
        Me.InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Skipped in the designer, so the inputs and check edits keep their designer state there.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            InitializeControls()
        End If

    End Sub

    Private Sub InitializeControls()

        ' The inputs are seeded before the check edits are set, because the check handlers call
        ' UpdateControls, which copies the inputs back into these properties.
        airVolumFlowInputControl.InternalValue = AirVolumeFlow
        airChangeRateInputControl.InternalValue = AirChangeRate


        InitializeAirRateControl()
        InitializeAirVolumeFlowControl()


    End Sub

    Private Sub OnAirChangeRateLabelClick(sender As Object, e As EventArgs) Handles airChangeRateLabel.Click

        ' Checking the box runs OnAirRateCheckStateChanged, which switches the mode.
        airRateCheckEdit.Checked = True

    End Sub

    Private Sub OnAirVolumFlowLabelClick(sender As Object, e As EventArgs) Handles airVolumFlowLabel.Click

        airVolumeFlowCheckEdit.Checked = True

    End Sub

    ''' <summary>
    ''' Only a change to checked acts; unchecking raises no event.
    ''' </summary>
    Private Sub OnAirRateCheckStateChanged(sender As Object, e As System.EventArgs) Handles airRateCheckEdit.CheckStateChanged

        If airRateCheckEdit.Checked Then

            IsAirChangeRate = True
            IsAirVolumeFlow = False

            UpdateControls()

            RaiseEvent AirPropertyValuesChanged(Me, e)

        End If
    End Sub

    ''' <summary>
    ''' Also runs on each validation of the volume-flow input, so while volume-flow mode is checked,
    ''' every edit there passes through here as well.
    ''' </summary>
    Private Sub OnAirVolumeFlowCheckStateChanged(sender As Object, e As System.EventArgs) Handles airVolumeFlowCheckEdit.CheckStateChanged, airVolumFlowInputControl.Validated

        If airVolumeFlowCheckEdit.Checked Then

            IsAirChangeRate = False
            IsAirVolumeFlow = True

            UpdateControls()

            If Not _isInitVolumeflow Then

                RaiseEvent AirPropertyValuesChanged(Me, e)


            Else
                _isInitVolumeflow = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' The check-edit states set the inputs' Enabled last, so they decide it; the inputs' values
    ''' are then copied back into the properties.
    ''' </summary>
    Private Sub UpdateControls()

        airChangeRateInputControl.Enabled = IsAirChangeRate
        airVolumFlowInputControl.Enabled = IsAirVolumeFlow

        airChangeRateInputControl.Enabled = airRateCheckEdit.CheckState = CheckState.Checked
        airVolumFlowInputControl.Enabled = airVolumeFlowCheckEdit.CheckState = CheckState.Checked


        airVolumFlowInputControl.RangeIsVisible = True
        airChangeRateInputControl.RangeIsVisible = True

        AirChangeRate = airChangeRateInputControl.InternalValue
        AirVolumeFlow = airVolumFlowInputControl.InternalValue

    End Sub

    ''' <summary>
    ''' Volume flow wins if both are given, and the rate is then ignored; with neither, it throws.
    ''' No property, binding or event is touched.
    ''' </summary>
    Public Sub UpdateValues(Optional airVolumeFlow As Double? = Nothing, Optional airChangeRate As Double? = Nothing)

        If airVolumeFlow.HasValue Then

            airVolumFlowInputControl.InternalValue = airVolumeFlow.Value

        ElseIf airChangeRate.HasValue Then

            airChangeRateInputControl.InternalValue = airChangeRate.Value

        Else
            Throw New InvalidOperationException

        End If

    End Sub

    Private Sub InitializeAirRateControl()


        ' Setting the check state here can fire OnAirRateCheckStateChanged, which raises
        ' AirPropertyValuesChanged during load.
        If IsAirChangeRate Then

            REM Select ACR button

            airRateCheckEdit.CheckState = CheckState.Checked
            airChangeRateInputControl.Enabled = True

        Else

            airRateCheckEdit.CheckState = CheckState.Unchecked
            airChangeRateInputControl.Enabled = False

        End If
    End Sub

    Private Sub InitializeAirVolumeFlowControl()

        If IsAirVolumeFlow Then

            REM Select Volumeflow button

            airVolumeFlowCheckEdit.CheckState = CheckState.Checked
            airVolumFlowInputControl.Enabled = True

        Else

            airVolumeFlowCheckEdit.CheckState = CheckState.Unchecked
            airVolumFlowInputControl.Enabled = False

        End If
    End Sub

    Private Sub OnLoadControl(sender As Object, e As EventArgs) Handles Me.Load



        ' Runs on Load as well as OnLoad, so the inputs' Enabled follows the mode flags even in
        ' the designer.
        airChangeRateInputControl.Enabled = IsAirChangeRate
        airVolumFlowInputControl.Enabled = IsAirVolumeFlow

    End Sub

    Friend Sub SetLanguage()

        Dim langService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        airChangeRateLabel.Text = langService.Translate("Air change rate")
        airVolumFlowLabel.Text = langService.Translate("Air volume flow")

    End Sub

    Private Sub OnAirChangeRateValidated(sender As Object, e As EventArgs) Handles airChangeRateInputControl.Validated

        ' Only a real change is stored, written to the bound source and announced; the mode flags
        ' switch, but the check edits are left as they are.
        If AirChangeRate <> airChangeRateInputControl.InternalValue Then

            AirChangeRate = airChangeRateInputControl.InternalValue
            IsAirChangeRate = True
            IsAirVolumeFlow = False

            ' Needs a binding on AirChangeRate to have been added by the caller, or the lookup
            ' returns Nothing.
            DataBindings("AirChangeRate").WriteValue()

            RaiseEvent AirPropertyValuesChanged(Me, e)

        End If

    End Sub

    Private Sub OnAirVolumFlowValidated(sender As Object, e As EventArgs) Handles airVolumFlowInputControl.Validated

        If AirVolumeFlow <> airVolumFlowInputControl.InternalValue Then

            AirVolumeFlow = airVolumFlowInputControl.InternalValue
            IsAirChangeRate = False
            IsAirVolumeFlow = True

            DataBindings("AirVolumeFlow").WriteValue()

            RaiseEvent AirPropertyValuesChanged(Me, e)

        End If

    End Sub

    ''' <summary>
    ''' Only the displayed units change.
    ''' </summary>
    Public Sub UpdateSystemOfUnits()

        airChangeRateInputControl.ConvertToUIMetric()
        airVolumFlowInputControl.ConvertToUIMetric()

    End Sub

    ''' <summary>
    ''' Sets limits before the value so the input can hold it within the new range, then writes both
    ''' bindings; no event is raised.
    ''' </summary>
    Public Sub UpdateValues(airVolumeFlow As MinMaxValue, airChangeRate As MinMaxValue)

        Me.AirVolumeFlow = airVolumeFlow.Value
        Me.AirChangeRate = airChangeRate.Value

        airVolumFlowInputControl.MinValue = airVolumeFlow.MinValue
        airVolumFlowInputControl.MaxValue = airVolumeFlow.MaxValue
        airVolumFlowInputControl.InternalValue = airVolumeFlow.Value
        airVolumFlowInputControl.RangeIsVisible = True

        airChangeRateInputControl.MinValue = airChangeRate.MinValue
        airChangeRateInputControl.MaxValue = airChangeRate.MaxValue
        airChangeRateInputControl.InternalValue = airChangeRate.Value
        airChangeRateInputControl.RangeIsVisible = True

        DataBindings("AirChangeRate").WriteValue()
        DataBindings("AirVolumeFlow").WriteValue()

    End Sub

    Friend Sub UpdateLanguage()

        Dim service = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Unlike SetLanguage, this also sets the group caption.
        groupControl.Text = service.Translate("Air change rate, Air volume, Cooling/Heating load TODO...")
        airChangeRateLabel.Text = service.Translate("Air change rate")
        airVolumFlowLabel.Text = service.Translate("Air volume flow")

    End Sub

    ''' <summary>
    ''' For a room of 2.5 × 4 × 5 = 50, the limits are 50 / 3.6 ≈ 13.89 and 50 × 5 / 3.6 ≈ 69.44; a
    ''' flow of 100 becomes 69.44 and a flow of 5 becomes 13.89. The air change rate range is left
    ''' as it is.
    ''' </summary>
    Public Sub UpdateRanges(roomMeasurementsData As RoomMeasurementsData)
        Dim roomVolume As Double = roomMeasurementsData.RoomHeight *
                 roomMeasurementsData.RoomLength *
                 roomMeasurementsData.RoomWidth

        Dim minAirChangeRate As Integer = 5

        Dim minVolumeFlow As Double = roomVolume / 3.6
        Dim maxVolumeFlow As Double = roomVolume * minAirChangeRate / 3.6

        airVolumFlowInputControl.MaxValue = maxVolumeFlow
        airVolumFlowInputControl.MinValue = minVolumeFlow

        ' Clamps to [min, max]; the binding is not written here.
        airVolumFlowInputControl.InternalValue = System.Math.Max(minVolumeFlow, System.Math.Min(maxVolumeFlow, AirVolumeFlow))

        ' The clamped value is handed on, and listeners are told in either mode.
        AirVolumeFlow = airVolumFlowInputControl.InternalValue
        RaiseEvent AirPropertyValuesChanged(Me, New EventArgs)

    End Sub

End Class
