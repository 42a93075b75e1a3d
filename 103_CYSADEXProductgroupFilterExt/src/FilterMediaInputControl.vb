' Lets the user edit either the air volume flow or the upstream velocity of a filter medium
' through one input field, and reports each real change to its host. Initialize writes the bound
' FilterMediaData into the field: its limits, its unit, its label and its value. The unit is
' chosen by whether UpstreamVelocity is NaN. When the field is validated, the value goes back to
' the data property that matches the current unit, and HEPAFilteInputDataChanged is raised.
' FilterMediaData has to be assigned before Initialize, or the whole control is disabled.
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Core.Forms
Imports System.Drawing.Imaging
Imports CYSADEX.Core.Extensions
Imports DevExpress.Utils

''' <summary>
''' Control for handle input data
''' </summary>
Public Class FilterMediaInputControl

    ''' <summary>
    ''' Raised only after a validated value has actually been written into FilterMediaData, so the
    ''' host can recalculate from the new value.
    ''' </summary>
    Public Event HEPAFilteInputDataChanged As EventHandler

    ''' <summary>
    ''' Gets or sets the data of this page.
    ''' </summary>
    ''' <value>An <see cref="FilterMediaData"/> object.</value>
    Public Property FilterMediaData As FilterMediaData

    ''' <summary>
    ''' Removing before adding keeps a single Validated subscription even when Initialize is called
    ''' more than once.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        RemoveEventHandler()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()
        ' With no data nothing is written to the field, and the disabled control blocks input.
        If FilterMediaData Is Nothing Then
            Me.Enabled = False
            Return
        End If

        'inputControls Text and Values
        Me.airVolumeflowInputControl.ExtendedRangeMax = True
        UpdateData(True)
    End Sub

    Private Sub AddEventHandler()
        AddHandler Me.airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler Me.airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
    End Sub

    Public Sub UpdateLanguage()
        Me.airVolumeflowInputControl.LabelID = "Air volume flow"
    End Sub

    Public Sub UpdateSystemOfUnits()

    End Sub

    Public Sub UpdatePriceSettings()

    End Sub

    Public Sub UpdateMarketArea()

    End Sub

    Private Sub OnAirVolumeflowInputControlValidated(sender As Object, e As EventArgs)
        ' The unit that UpdateData set decides which data property receives the entered value; any
        ' other unit writes nothing.
        Select Case Me.airVolumeflowInputControl.Unit
            Case Tools.Interchange.clsUnits.eUnit.VOL_VOLUME_FLOW
                ValidateAirVolumeflow()

            Case Tools.Interchange.clsUnits.eUnit.VEL_UPSTREAM_VELOCITY_FILTER
                ValidateUpstreamVelocity()
        End Select
    End Sub

    Private Sub ValidateAirVolumeflow()
        Dim val As Double = Me.FilterMediaData.AirVolumeflow

        ' The value is written back, and the event raised, only when IsEqual with 2 reports a
        ' difference, so validating an unchanged value triggers no recalculation.
        If Not Me.airVolumeflowInputControl.InternalValue.IsEqual(val, 2) Then
            Me.FilterMediaData.AirVolumeflow = Me.airVolumeflowInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub ValidateUpstreamVelocity()
        Dim val As Double = Me.FilterMediaData.UpstreamVelocity

        ' The velocity comparison passes 4 to IsEqual, while the volume flow comparison passes 2.
        If Not Me.airVolumeflowInputControl.InternalValue.IsEqual(val, 4) Then
            Me.FilterMediaData.UpstreamVelocity = Me.airVolumeflowInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <inheritdoc/>
    Public Sub UpdateData(writeToControl As Boolean)

        ' Without data, neither direction does anything.
        If Not FilterMediaData Is Nothing Then

            If writeToControl Then
                'control event unsubscribe because of mutal value dependencies
                RemoveEventHandler()

                'write all values to controls
                Me.airVolumeflowInputControl.MaxValue = Me.FilterMediaData.Vmax
                ' Both limits come from Vmax and Vmin, whichever of the two modes is chosen below.
                Me.airVolumeflowInputControl.MinValue = Me.FilterMediaData.Vmin

                ' The mode is chosen by the data: UpstreamVelocity NaN gives VOL_VOLUME_FLOW with
                ' AirVolumeflow shown, and a number such as 2.5 gives the velocity unit with 2.5
                ' shown.
                If Double.IsNaN(FilterMediaData.UpstreamVelocity) Then
                    Me.airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.VOL_VOLUME_FLOW
                    Me.airVolumeflowInputControl.LabelID = "Air volume flow"
                    Me.airVolumeflowInputControl.InternalValue = FilterMediaData.AirVolumeflow
                Else
                    Me.airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.VEL_UPSTREAM_VELOCITY_FILTER
                    Me.airVolumeflowInputControl.LabelID = "Upstream velocity filter"
                    Me.airVolumeflowInputControl.InternalValue = FilterMediaData.UpstreamVelocity
                End If

                Me.airVolumeflowInputControl.IsReadOnly = FilterMediaData.IsReadOnly

                'control event hook because of mutal value dependencies
                AddEventHandler()
            Else
                ' Nothing is copied into the data on this path; the data changes only through the
                ' Validated handler.
                Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.InternalValue
            End If
        End If
    End Sub

End Class
