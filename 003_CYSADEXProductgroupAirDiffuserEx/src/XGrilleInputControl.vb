' Binds an XGrilleData object to a set of input controls and check boxes, and keeps the two in
' step in both directions. Initialize labels the controls with translated text, then copies the
' data's values and min/max limits into them through UpdateData(True). After that, each validated
' numeric entry or toggled check box writes its value back into XGrilleData and raises
' XGrilleInputDataChanged. XGrilleData must be assigned before Initialize; without it the control
' is disabled and nothing is loaded.
Option Explicit On
Option Strict On

Imports CYSADEX.Productgroup.AirDiffuserExt.Data

Public Class XGrilleInputControl
    ''' <summary>
    ''' The data being edited; it is read by UpdateData and written by every event handler below.
    ''' </summary>
    Public Property XGrilleData As XGrilleData
    ''' <summary>
    ''' Raised after a user edit has been written into XGrilleData, so listeners can read the new
    ''' values from the data object.
    ''' </summary>
    Public Event XGrilleInputDataChanged As EventHandler

    ''' <summary>
    ''' Controls are set up and filled first, and the AddHandler subscriptions are attached only
    ''' after that.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
    End Sub

    Protected Overridable Sub InitializeControls()
        ' With no data to show, the whole control is disabled and the value loading in UpdateData
        ' is skipped.
        If XGrilleData Is Nothing Then
            Me.Enabled = False
            Return
        End If

        InitializeInputControl()

        UpdateData(True)
    End Sub

    Protected Overridable Sub InitializeInputControl()
        ' The translating service comes from the global service locator, so one must be registered
        ' before this runs.
        Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        volumeflowInputControl.LabelID = "Air volume flow"
        lengthInputControl.LabelID = $"{translatingService.Translate("Distance")} L"
        widhtInputControl.LabelID = $"{translatingService.Translate("Grille spacing")} B"

        arrangementCheckBox.Text = translatingService.Translate("single grille arrangement")
        withCeilingEffectCheckBox.Text = translatingService.Translate("with ceiling effect")

        volumeflowGroupBox.Text = translatingService.Translate("Air volume flow")
        distanceGroupControl.Text = translatingService.Translate("Spacing/Distances")
        temperatureGroupControl.Text = translatingService.Translate("Temperature difference")
    End Sub

    Private Sub AddEventHandler()
        ' Removing before adding keeps the AddHandler subscriptions from stacking up when this
        ' runs more than once, because UpdateData also calls it each time.
        RemoveEventHandler()

        AddHandler arrangementCheckBox.CheckedChanged, AddressOf ArrangementCheckBoxCheckedChanged
        AddHandler withCeilingEffectCheckBox.CheckedChanged, AddressOf WithCeilingEffectCheckBoxCheckedChanged
        AddHandler volumeflowInputControl.Validated, AddressOf VolumeflowInputControlValidated
        AddHandler lengthInputControl.Validated, AddressOf LengthInputControlValidated
        AddHandler widhtInputControl.Validated, AddressOf WidhtInputControlValidated
        AddHandler deltaTemperatureInputControl.Validated, AddressOf DeltaTemperatureInputControlValidated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler arrangementCheckBox.CheckedChanged, AddressOf ArrangementCheckBoxCheckedChanged
        RemoveHandler withCeilingEffectCheckBox.CheckedChanged, AddressOf WithCeilingEffectCheckBoxCheckedChanged
        RemoveHandler volumeflowInputControl.Validated, AddressOf VolumeflowInputControlValidated
        RemoveHandler lengthInputControl.Validated, AddressOf LengthInputControlValidated
        RemoveHandler widhtInputControl.Validated, AddressOf WidhtInputControlValidated
        RemoveHandler deltaTemperatureInputControl.Validated, AddressOf DeltaTemperatureInputControlValidated
    End Sub

    ''' <summary>
    ''' Only the True direction does anything here; user edits are written back to the data by the
    ''' event handlers instead.
    ''' </summary>
    Public Sub UpdateData(writeToControl As Boolean)
        If XGrilleData Is Nothing Then
            Return
        End If

        If writeToControl Then
            Me.Enabled = True
            ' The AddHandler subscriptions are detached while values are pushed into the controls
            ' and reattached at the end of this block.
            RemoveEventHandler()
            ' Each input gets its limits before its value, so the value is set against the data's
            ' own range.
            volumeflowInputControl.MinValue = XGrilleData.AirVolumeflow.MinValue
            volumeflowInputControl.MaxValue = XGrilleData.AirVolumeflow.MaxValue
            volumeflowInputControl.InternalValue = XGrilleData.AirVolumeflow.Value
            lengthInputControl.MinValue = XGrilleData.DistanceL.MinValue
            lengthInputControl.MaxValue = XGrilleData.DistanceL.MaxValue
            lengthInputControl.InternalValue = XGrilleData.DistanceL.Value
            widhtInputControl.MinValue = XGrilleData.DistanceB.MinValue
            widhtInputControl.MaxValue = XGrilleData.DistanceB.MaxValue
            widhtInputControl.InternalValue = XGrilleData.DistanceB.Value
            deltaTemperatureInputControl.MinValue = XGrilleData.DeltaTemperatureZ.MinValue
            deltaTemperatureInputControl.MaxValue = XGrilleData.DeltaTemperatureZ.MaxValue
            deltaTemperatureInputControl.InternalValue = XGrilleData.DeltaTemperatureZ.Value
            arrangementCheckBox.Checked = XGrilleData.HasArrangement
            withCeilingEffectCheckBox.Checked = XGrilleData.WithCeilingEffect

            ' A single grille arrangement or the ceiling effect makes the width entry read-only.
            widhtInputControl.IsReadOnly = XGrilleData.HasArrangement OrElse XGrilleData.WithCeilingEffect
            ' Reattached only after every control holds the data's current state.
            AddEventHandler()
        End If
    End Sub

#Region "Event Handling"
    Private Sub ArrangementCheckBoxCheckedChanged(sender As Object, e As EventArgs) Handles arrangementCheckBox.CheckedChanged
        Dim hasArrangement = arrangementCheckBox.Checked
        XGrilleData.HasArrangement = hasArrangement
        ' The width stays read-only while either box is ticked, e.g. arrangement unticked but
        ' ceiling effect ticked still gives True.
        widhtInputControl.IsReadOnly = hasArrangement OrElse withCeilingEffectCheckBox.Checked

        RaiseEvent XGrilleInputDataChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub WithCeilingEffectCheckBoxCheckedChanged(sender As Object, e As EventArgs) Handles withCeilingEffectCheckBox.CheckedChanged
        ' Both flags are copied into the data here, so a change to either box leaves the data
        ' matching both.
        Dim hasArrangement = arrangementCheckBox.Checked
        Dim withCeilingEffect = withCeilingEffectCheckBox.Checked
        XGrilleData.HasArrangement = hasArrangement
        XGrilleData.WithCeilingEffect = withCeilingEffect
        ' This gives the same result as an OrElse of the two flags: True whenever the ceiling
        ' effect is on, otherwise the arrangement flag.
        widhtInputControl.IsReadOnly = If(withCeilingEffect, True, hasArrangement)

        RaiseEvent XGrilleInputDataChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub VolumeflowInputControlValidated(sender As Object, e As EventArgs) Handles volumeflowInputControl.Validated
        ' The four Validated handlers follow one pattern: compare the control's value with the
        ' stored one and write and notify only when they differ.
        Dim value = XGrilleData.AirVolumeflow.Value

        ' IsEqual is called with a precision argument of 2; when the values count as equal, the
        ' data is left alone and no change event is raised.
        If CYSADEX.Core.Extensions.DoubleExtensions.IsEqual(volumeflowInputControl.InternalValue, value, 2) Then
            Return
        End If

        XGrilleData.AirVolumeflow.Value = volumeflowInputControl.InternalValue
        RaiseEvent XGrilleInputDataChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub LengthInputControlValidated(sender As Object, e As EventArgs) Handles lengthInputControl.Validated
        Dim value = XGrilleData.DistanceL.Value

        If CYSADEX.Core.Extensions.DoubleExtensions.IsEqual(lengthInputControl.InternalValue, value, 2) Then
            Return
        End If

        ' The distance L entry feeds DistanceL, compared and written the same way as the volume
        ' flow.
        XGrilleData.DistanceL.Value = lengthInputControl.InternalValue
        RaiseEvent XGrilleInputDataChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub WidhtInputControlValidated(sender As Object, e As EventArgs) Handles widhtInputControl.Validated
        Dim value = XGrilleData.DistanceB.Value

        If CYSADEX.Core.Extensions.DoubleExtensions.IsEqual(widhtInputControl.InternalValue, value, 2) Then
            Return
        End If

        ' Only reached while the width entry is editable by the user, since either check box makes
        ' it read-only.
        XGrilleData.DistanceB.Value = widhtInputControl.InternalValue
        RaiseEvent XGrilleInputDataChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub DeltaTemperatureInputControlValidated(sender As Object, e As EventArgs) Handles deltaTemperatureInputControl.Validated
        Dim value = XGrilleData.DeltaTemperatureZ.Value

        If CYSADEX.Core.Extensions.DoubleExtensions.IsEqual(deltaTemperatureInputControl.InternalValue, value, 2) Then
            Return
        End If

        ' The temperature difference is stored in DeltaTemperatureZ, using the same
        ' compare-then-write rule as the other entries.
        XGrilleData.DeltaTemperatureZ.Value = deltaTemperatureInputControl.InternalValue
        RaiseEvent XGrilleInputDataChanged(Me, EventArgs.Empty)
    End Sub
#End Region
End Class
