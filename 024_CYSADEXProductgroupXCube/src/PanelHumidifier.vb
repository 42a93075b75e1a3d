' Edits the humidifier part of XCubeData.XCubeHumidifierData through a panel made of a radio group
' for the humidifier choice, a WRG checkbox, three intake fields, three outlet fields and a close
' button. Initialize prepares the panel once XCubeData is set. UpdateData copies the model into
' the controls (True) or the controls into the model (False). While the panel is in use, each
' control handler writes its own value into the model and raises HumidifierDataChanged. The close
' button only raises ClosePullDownMenu so the host can close the menu.
#Region "Imports"

Imports System
Imports CYSADEX.Productgroup.XCube.Data


#End Region

Public Class PanelHumidifier

#Region "Properties"

    ''' <summary>
    ''' UpdateData and every handler read XCubeData.XCubeHumidifierData without a check, so both
    ''' must be set before any of them runs.
    ''' </summary>
    Public Property XCubeData As XCubeData

    ''' <summary>
    ''' In the development environment the text comes back unchanged and no service is resolved.
    ''' Otherwise ITranslatingService is fetched from the service locator on every call.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String
        If Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            Return text
        End If

        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)().Translate(text)
    End Function

#End Region

#Region "Events"

#Region "Public"

    ''' <summary>
    ''' Raised after the model has been updated. The selection and checkbox handlers pass their
    ''' control as sender, while the six field handlers pass the panel itself.
    ''' </summary>
    Public Event HumidifierDataChanged As EventHandler


    Public Event ClosePullDownMenu As EventHandler

#End Region

#Region "Private"

#End Region

#End Region

#Region "Methods"

#Region "Public"

    ''' <summary>
    ''' The order matters: controls are filled first, then handlers are attached, then labels are
    ''' translated. InitializeControls ends in UpdateData(True), which attaches the handlers itself,
    ''' so the following AddEventHandler call only replaces them with a single set.
    ''' </summary>
    Public Sub Initialize()
        If Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        InitializeControls()
        AddEventHandler()
        UpdateLanguage()

    End Sub

    Private Sub InitializeControls()
        If Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        ' With no data the panel is disabled and nothing is pushed to the controls, but Initialize
        ' still attaches the handlers afterwards.
        If XCubeData Is Nothing Then
            Enabled = False
            Return
        End If

        If XCubeData.XCubeHumidifierData Is Nothing Then
            Enabled = False
            Return
        End If


        Enabled = True
        ToogleHumidifierControls()
        UpdateData(True)

    End Sub

    ''' <summary>
    ''' Removing first keeps each handler attached exactly once however often Initialize or
    ''' UpdateData runs. RemoveHandler on a delegate that is not attached does nothing.
    ''' </summary>
    Private Sub AddEventHandler()
        'Entfernt falls mehrfach hinzugefügt
        RemoveEventHandler()

        AddHandler rbgHumidifier.SelectedIndexChanged, AddressOf OnHumidifierSelectionChanged

        AddHandler icIntakeTemperature.Validated, AddressOf icIntakeTemperature_Validated
        AddHandler icIntakeRelativeHumidity.Validated, AddressOf icIntakeRelativeHumidity_Validated
        AddHandler icIntakeAbsoluteHumidity.Validated, AddressOf icIntakeAbsoluteHumidity_Validated

        'Outlet Values
        AddHandler icOutletTemperature.Validated, AddressOf icOutletTemperature_Validated
        AddHandler icOutletRelativeHumidity.Validated, AddressOf icOutletRelativeHumidity_Validated
        AddHandler icOutletAbsoluteHumidity.Validated, AddressOf icOutletAbsoluteHumidity_Validated

        AddHandler btnClose.Click, AddressOf btnClose_Click
    End Sub

    Private Sub RemoveEventHandler()
        'Entfernt falls mehrfach hinzugefügt
        RemoveHandler rbgHumidifier.SelectedIndexChanged, AddressOf OnHumidifierSelectionChanged

        RemoveHandler icIntakeTemperature.Validated, AddressOf icIntakeTemperature_Validated
        RemoveHandler icIntakeRelativeHumidity.Validated, AddressOf icIntakeRelativeHumidity_Validated
        RemoveHandler icIntakeAbsoluteHumidity.Validated, AddressOf icIntakeAbsoluteHumidity_Validated

        RemoveHandler icOutletTemperature.Validated, AddressOf icOutletTemperature_Validated
        RemoveHandler icOutletRelativeHumidity.Validated, AddressOf icOutletRelativeHumidity_Validated
        RemoveHandler icOutletAbsoluteHumidity.Validated, AddressOf icOutletAbsoluteHumidity_Validated

        RemoveHandler btnClose.Click, AddressOf btnClose_Click
    End Sub


    ''' <summary>
    ''' With writeToControl True, the handlers are detached while values are assigned, so the
    ''' assignments cannot trigger writes back into the model or raise HumidifierDataChanged. With
    ''' False, the control values are copied into the model and no event is raised.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)

        If writeToControl Then
            RemoveEventHandler()

            ' chkTakeWRGData is bound with Handles, not through AddEventHandler, so its handler is
            ' detached here around the assignment to keep the intake values in the model intact.
            RemoveHandler chkTakeWRGData.CheckedChanged, AddressOf OnWRGDataCheckEdit_CheckedChanged
            ' Example: if CalculatedWRGSelection is True, ResetWRGValues writes NaN into the
            ' model's intake values, so the assignments below put NaN back into the intake fields
            ' and any stored intake values are lost.
            chkTakeWRGData.EditValue = XCubeData.XCubeHumidifierData.CalculatedWRGSelection
            AddHandler chkTakeWRGData.CheckedChanged, AddressOf OnWRGDataCheckEdit_CheckedChanged
            ' The intake fields are locked while the heat-recovery data are taken, as the handler
            ' locks them, and editable with the stored values otherwise.
            If XCubeData.XCubeHumidifierData.CalculatedWRGSelection Then
                ResetWRGValues()
            Else
                icIntakeTemperature.Enabled = True
                icIntakeRelativeHumidity.Enabled = True
                icIntakeAbsoluteHumidity.Enabled = True
            End If

            ' The panel's visibility is not re-evaluated here; tlpHumidifier and the checkbox keep
            ' the state set by the last ToogleHumidifierControls call.
            rbgHumidifier.SelectedIndex = XCubeData.XCubeHumidifierData.HumidifierSelection

            icIntakeTemperature.InternalValue = XCubeData.XCubeHumidifierData.TemperatureIn
            icIntakeRelativeHumidity.InternalValue = XCubeData.XCubeHumidifierData.RelHumidityIn
            icIntakeAbsoluteHumidity.InternalValue = XCubeData.XCubeHumidifierData.AbsHumidityIn

            icOutletTemperature.InternalValue = XCubeData.XCubeHumidifierData.TemperatureOut
            icOutletRelativeHumidity.InternalValue = XCubeData.XCubeHumidifierData.RelHumidityOut
            icOutletAbsoluteHumidity.InternalValue = XCubeData.XCubeHumidifierData.AbsHumidityOut

            AddEventHandler()
            Return
        End If

        ' CType of a Nothing EditValue to Boolean gives False, so an empty checkbox is stored as
        ' not selected.
        XCubeData.XCubeHumidifierData.CalculatedWRGSelection = CType(chkTakeWRGData.EditValue, Boolean)

        ' This relies on the enum values matching the radio item order: item 0 is the
        ' no-humidifier entry and item 1 the steam humidifier, as UpdateLanguage labels them.
        XCubeData.XCubeHumidifierData.HumidifierSelection = CType(rbgHumidifier.SelectedIndex, HumidifierSelection)

        XCubeData.XCubeHumidifierData.TemperatureIn = icIntakeTemperature.InternalValue
        XCubeData.XCubeHumidifierData.RelHumidityIn = icIntakeRelativeHumidity.InternalValue
        XCubeData.XCubeHumidifierData.AbsHumidityIn = icIntakeAbsoluteHumidity.InternalValue

        XCubeData.XCubeHumidifierData.TemperatureOut = icOutletTemperature.InternalValue
        XCubeData.XCubeHumidifierData.RelHumidityOut = icOutletRelativeHumidity.InternalValue
        XCubeData.XCubeHumidifierData.AbsHumidityOut = icOutletAbsoluteHumidity.InternalValue
    End Sub

    Public Sub UpdateLanguage()
        ' The radio group must already contain at least two items, or these indexes fail.
        rbgHumidifier.Properties.Items(0).Description = Translate("No steam humidifier available")
        rbgHumidifier.Properties.Items(1).Description = Translate("Steam humidifier")

        lblAirIntake.Text = Translate("Intake")
        lblAirOutlet.Text = Translate("Outlet")

        lblAirTemperature.Text = Translate("Temperatures")
        lblRelativeHumidity.Text = Translate("Rel. humidity")
        lblAbsoluteHumidity.Text = Translate("Abs. humidity")
        grpHumidifier.Text = Translate("Steam humidifier")
    End Sub

    Public Sub UpdateSystemOfUnits()
    End Sub


#End Region

#Region "Private"

    ''' <summary>
    ''' Stores the new choice before toggling the controls, because ToogleHumidifierControls reads
    ''' the choice from the model rather than from the radio group.
    ''' </summary>
    Private Sub OnHumidifierSelectionChanged(sender As Object, e As EventArgs)
        'Wichtig wird sonst mehrfach ausgelöse
        If rbgHumidifier.EditValue Is Nothing Then
            Return
        End If

        XCubeData.XCubeHumidifierData.HumidifierSelection = CType(rbgHumidifier.SelectedIndex, HumidifierSelection)

        ToogleHumidifierControls()

        RaiseEvent HumidifierDataChanged(sender, e)
    End Sub

    ''' <summary>
    ''' This handler is bound through Handles, so it stays active from construction and is not
    ''' touched by AddEventHandler or RemoveEventHandler.
    ''' </summary>
    Private Sub OnWRGDataCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkTakeWRGData.CheckedChanged
        XCubeData.XCubeHumidifierData.CalculatedWRGSelection = chkTakeWRGData.Checked

        'Auswirkung sowohl bei True als auch False
        If XCubeData.XCubeHumidifierData.CalculatedWRGSelection Then
            ResetWRGValues()
        Else
            ' Example: unchecking replaces whatever the intake fields held with 24, 50 and 60 in
            ' both the controls and the model, then moves focus to the intake temperature field
            ' when it can take focus.
            SetWRGDefaults()

            If icIntakeTemperature.CanFocus() = True Then
                icIntakeTemperature.Focus()
            End If
        End If

        RaiseEvent HumidifierDataChanged(sender, e)
    End Sub

    ''' <summary>
    ''' All six Validated handlers follow one pattern: if the model already equals the control,
    ''' nothing happens; otherwise the model is updated and the event is raised. Because NaN = NaN
    ''' is False for Double, a field holding NaN raises the event on every validation.
    ''' </summary>
    Private Sub icIntakeTemperature_Validated(sender As Object, e As EventArgs)
        If XCubeData.XCubeHumidifierData.TemperatureIn = icIntakeTemperature.InternalValue Then
            Return
        End If

        XCubeData.XCubeHumidifierData.TemperatureIn = icIntakeTemperature.InternalValue
        RaiseEvent HumidifierDataChanged(Me, e)
    End Sub

    Private Sub icIntakeRelativeHumidity_Validated(sender As Object, e As EventArgs)
        If XCubeData.XCubeHumidifierData.RelHumidityIn = icIntakeRelativeHumidity.InternalValue Then
            Return
        End If

        XCubeData.XCubeHumidifierData.RelHumidityIn = icIntakeRelativeHumidity.InternalValue
        RaiseEvent HumidifierDataChanged(Me, e)
    End Sub

    Private Sub icIntakeAbsoluteHumidity_Validated(sender As Object, e As EventArgs)
        If XCubeData.XCubeHumidifierData.AbsHumidityIn = icIntakeAbsoluteHumidity.InternalValue Then
            Return
        End If

        XCubeData.XCubeHumidifierData.AbsHumidityIn = icIntakeAbsoluteHumidity.InternalValue
        RaiseEvent HumidifierDataChanged(Me, e)
    End Sub

    Private Sub icOutletTemperature_Validated(sender As Object, e As EventArgs)
        If XCubeData.XCubeHumidifierData.TemperatureOut = icOutletTemperature.InternalValue Then
            Return
        End If

        XCubeData.XCubeHumidifierData.TemperatureOut = icOutletTemperature.InternalValue
        RaiseEvent HumidifierDataChanged(Me, e)
    End Sub

    Private Sub icOutletRelativeHumidity_Validated(sender As Object, e As EventArgs)
        If XCubeData.XCubeHumidifierData.RelHumidityOut = icOutletRelativeHumidity.InternalValue Then
            Return
        End If

        XCubeData.XCubeHumidifierData.RelHumidityOut = icOutletRelativeHumidity.InternalValue
        RaiseEvent HumidifierDataChanged(Me, e)
    End Sub

    Private Sub icOutletAbsoluteHumidity_Validated(sender As Object, e As EventArgs)
        If XCubeData.XCubeHumidifierData.AbsHumidityOut = icOutletAbsoluteHumidity.InternalValue Then
            Return
        End If

        XCubeData.XCubeHumidifierData.AbsHumidityOut = icOutletAbsoluteHumidity.InternalValue
        RaiseEvent HumidifierDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' The button is passed on as sender, so the host sees the click source.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        RaiseEvent ClosePullDownMenu(sender, e)
    End Sub


    Private Sub ToogleHumidifierControls()
        ' Only the Humidifier choice shows the value table and enables the checkbox; every other
        ' enum value hides the table and disables the checkbox.
        If XCubeData.XCubeHumidifierData.HumidifierSelection = HumidifierSelection.Humidifier Then
            tlpHumidifier.Visible = True
            chkTakeWRGData.Enabled = True
        Else
            tlpHumidifier.Visible = False
            chkTakeWRGData.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the intake values to NaN in both the controls and the model, and locks the intake
    ''' fields so they cannot be edited while the checkbox is set.
    ''' </summary>
    Private Sub ResetWRGValues()
        icIntakeTemperature.InternalValue = Double.NaN
        icIntakeRelativeHumidity.InternalValue = Double.NaN
        icIntakeAbsoluteHumidity.InternalValue = Double.NaN

        icIntakeTemperature.Enabled = False
        icIntakeRelativeHumidity.Enabled = False
        icIntakeAbsoluteHumidity.Enabled = False


        XCubeData.XCubeHumidifierData.TemperatureIn = Double.NaN
        XCubeData.XCubeHumidifierData.RelHumidityIn = Double.NaN
        XCubeData.XCubeHumidifierData.AbsHumidityIn = Double.NaN
    End Sub

    ''' <summary>
    ''' Writes the same fixed values into the controls and the model, so the next Validated call on
    ''' each intake field finds them equal and raises no event.
    ''' </summary>
    Private Sub SetWRGDefaults()
        icIntakeTemperature.InternalValue = 24
        icIntakeRelativeHumidity.InternalValue = 50
        icIntakeAbsoluteHumidity.InternalValue = 60

        icIntakeTemperature.Enabled = True
        icIntakeRelativeHumidity.Enabled = True
        icIntakeAbsoluteHumidity.Enabled = True


        XCubeData.XCubeHumidifierData.TemperatureIn = 24
        XCubeData.XCubeHumidifierData.RelHumidityIn = 50
        XCubeData.XCubeHumidifierData.AbsHumidityIn = 60
    End Sub

#End Region
#End Region

    Private Sub btnClose_Click_1(sender As Object, e As EventArgs) Handles btnClose.Click

    End Sub
End Class
