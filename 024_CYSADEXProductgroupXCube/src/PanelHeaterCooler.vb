' Windows Forms panel for choosing the heater/cooler kind and editing the air and medium values
' that PWW inputs store in XCubeData.XCubeHeaterData and PKW inputs store in
' XCubeData.XCubeChillerData. The host sets XCubeData and then calls Initialize. Initialize shows
' the groups for the stored heater kind, selects the matching accessory, copies the model into the
' inputs and wires the validation handlers. After that, checkbox and validation handlers write
' each accepted value straight into the model and raise HeaterDataChanged, ChillerDataChanged or
' UpdateCaptionHeaterCooler. UpdateData(False) copies every input back into the model in one pass.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator
Imports System.ComponentModel
Imports Tools.Interchange
Imports CYSADEX.Productgroup.XCube.Data

Public Class PanelHeaterCooler

    ''' <summary>
    ''' Model edited by the panel; it must be set before Initialize. InitializeControls disables the
    ''' whole panel when this or its XCubeHeaterData is Nothing.
    ''' </summary>
    Public Property XCubeData As XCubeData

    Private ReadOnly Shared HEATERCOOLER_ACCESSORY_GROUPNAME As String = ""

#Region "Translated"
    ''' <summary>
    ''' In the development environment the text comes back unchanged, so the designer never resolves
    ''' the translating service through the service locator.
    ''' </summary>
    Private Function Translate(text As String) As String
        If (EnvironmentHelper.InDevelopmentEnvironment) Then Return text
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
    End Function
#End Region

    ''' <summary>
    ''' HeaterDataChanged follows every accepted PWW change and every heater kind change.
    ''' ChillerDataChanged follows every accepted PKW change. UpdateCaptionHeaterCooler is raised
    ''' only when the heater kind changes.
    ''' </summary>
    Public Event HeaterDataChanged As EventHandler
    Public Event ChillerDataChanged As EventHandler
    Public Event UpdateCaptionHeaterCooler As EventHandler

    Sub New()
        InitializeComponent()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Set as a side effect of ToogleHeaterControls and SetPKWDuctModul: Heater for the duct,
    ''' module and electric kinds, HeaterChiller for the combined kind, and NoSelection otherwise.
    ''' </summary>
    Public Property CoilUsage As CoilUsage

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Entry point for the host once XCubeData is assigned. In the development environment nothing
    ''' is touched, so the control can be designed without data or services.
    ''' </summary>
    Public Sub Initialize()

        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        InitializeControls()
        AddEventHandler()
        UpdateLanguage()

    End Sub

    Private Sub InitializeControls()

        If (EnvironmentHelper.InDevelopmentEnvironment) Then Return

        ' Only the heater data is checked here, but ToogleHeaterControls and UpdateData also read
        ' XCubeChillerData.
        If (XCubeData Is Nothing OrElse XCubeData.XCubeHeaterData Is Nothing) Then
            Enabled = False
        Else
            Enabled = True

            ' Visibility and the accessory selection are derived from the stored heater kind
            ' before the values are loaded, so the loaded inputs land in groups that are already
            ' shown or hidden correctly.
            Me.ToogleHeaterControls()
            Me.SetHeaterCoolerAccessory()

            UpdateData(True)
        End If
    End Sub

    Private Sub AddEventHandler()

        ' Removing first keeps the subscriptions single. Initialize reaches AddEventHandler twice,
        ' once through UpdateData(True) and once directly, and removing a handler that is not
        ' attached does nothing.
        RemoveEventHandler()

        AddHandler chkPWWTakeWRGData.CheckedChanged, AddressOf PWW_WRGDataCheckEdit_CheckedChanged
        AddHandler chkPKWTakeWRGData.CheckedChanged, AddressOf PKW_WRGDataCheckEdit_CheckedChanged

        ' The air inputs use Validated, which runs only after Validating was not cancelled, to
        ' store their single value once the pair check below has passed.
        AddHandler icPWWAirIntakeTemperature.Validated, AddressOf OndownsteamTempEDataValidated
        AddHandler icPWWAirOutletTemperature.Validated, AddressOf OndownsteamTempADataValidated
        AddHandler icPWWAirRelHumidity.Validated, AddressOf OndownstreamRelHumidityEDataValidated

        ' Both medium temperature inputs share one Validating check, because the rule compares the
        ' intake and outlet pair, whichever of the two was edited.
        AddHandler PWWmediaTempEInputControl.Validating, AddressOf mediaTempDataValidating
        AddHandler PWWmediaTempAInputControl.Validating, AddressOf mediaTempDataValidating

        AddHandler icPWWMediumGlycolPart.Validated, AddressOf mediaGlycolDataValidated

        AddHandler icPWWAirIntakeTemperature.Validating, AddressOf TemperatureDataValidating
        AddHandler icPWWAirOutletTemperature.Validating, AddressOf TemperatureDataValidating

        AddHandler icPKWAirIntakeTemperature.Validated, AddressOf PKWOndownsteamTempEDataValidated
        AddHandler icPKWAirOutletTemperature.Validated, AddressOf PKWOndownsteamTempADataValidated
        AddHandler icPKWAirRelHumidity.Validated, AddressOf PKWOndownstreamRelHumidityEDataValidated

        AddHandler PKWmediaTempEInputControl.Validating, AddressOf PKWmediaTempDataValidating
        AddHandler PKWmediaTempAInputControl.Validating, AddressOf PKWmediaTempDataValidating

        AddHandler icPKWMediumGlycolPart.Validated, AddressOf PKWmediaGlycolDataValidated

        AddHandler icPKWAirIntakeTemperature.Validating, AddressOf PKWTemperatureDataValidating
        AddHandler icPKWAirOutletTemperature.Validating, AddressOf PKWTemperatureDataValidating

    End Sub

    Private Sub RemoveEventHandler()

        RemoveHandler chkPWWTakeWRGData.CheckedChanged, AddressOf PWW_WRGDataCheckEdit_CheckedChanged
        RemoveHandler chkPKWTakeWRGData.CheckedChanged, AddressOf PKW_WRGDataCheckEdit_CheckedChanged

        RemoveHandler icPWWAirIntakeTemperature.Validated, AddressOf OndownsteamTempEDataValidated
        RemoveHandler icPWWAirOutletTemperature.Validated, AddressOf OndownsteamTempADataValidated
        RemoveHandler icPWWAirRelHumidity.Validated, AddressOf OndownstreamRelHumidityEDataValidated

        RemoveHandler PWWmediaTempEInputControl.Validating, AddressOf mediaTempDataValidating
        RemoveHandler PWWmediaTempAInputControl.Validating, AddressOf mediaTempDataValidating

        RemoveHandler icPWWMediumGlycolPart.Validated, AddressOf mediaGlycolDataValidated

        RemoveHandler icPWWAirIntakeTemperature.Validating, AddressOf TemperatureDataValidating
        RemoveHandler icPWWAirOutletTemperature.Validating, AddressOf TemperatureDataValidating

        RemoveHandler icPKWAirIntakeTemperature.Validated, AddressOf PKWOndownsteamTempEDataValidated
        RemoveHandler icPKWAirOutletTemperature.Validated, AddressOf PKWOndownsteamTempADataValidated
        RemoveHandler icPKWAirRelHumidity.Validated, AddressOf PKWOndownstreamRelHumidityEDataValidated

        RemoveHandler PKWmediaTempEInputControl.Validating, AddressOf PKWmediaTempDataValidating
        RemoveHandler PKWmediaTempAInputControl.Validating, AddressOf PKWmediaTempDataValidating

        RemoveHandler icPKWMediumGlycolPart.Validated, AddressOf PKWmediaGlycolDataValidated

        RemoveHandler icPKWAirIntakeTemperature.Validating, AddressOf PKWTemperatureDataValidating
        RemoveHandler icPKWAirOutletTemperature.Validating, AddressOf PKWTemperatureDataValidating

    End Sub

    ''' <summary>
    ''' Shared handler for the five heater kind checkboxes. It turns the checked box into a heater
    ''' kind and a chiller kind, then refreshes the layout and the accessory.
    ''' </summary>
    Private Sub OnHeaterTypeSelectionChanged(sender As Object, e As EventArgs) Handles chkElectroHeater.CheckedChanged, chkNoHeater.CheckedChanged,
        chkHeaterPWWModul.CheckedChanged, chkHeaterPWWDuct.CheckedChanged, chkHeaterPWWCoolerPKW.CheckedChanged

        ' The ElseIf order sets the priority if more than one box reads as checked. The combined
        ' heater/cooler kind is the only one that also sets a chiller selection.
        If chkElectroHeater.Checked Then
            XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.ElectricHeater
            XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.NoSelection
        ElseIf chkHeaterPWWCoolerPKW.Checked Then
            XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.HeaterPWWChillerPKW
            XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.CoolerPKWModul
        ElseIf chkHeaterPWWDuct.Checked Then
            XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.DuctHeaterPWW
            XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.NoSelection
        ElseIf chkHeaterPWWModul.Checked Then
            XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.HeaterModulPWW
            XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.NoSelection
        Else
            XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.NoSelection
            XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.NoSelection
            Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            ' With no heater chosen, the accessory data is asked to select the commissioning-costs
            ' order code by its group caption and code.
            CType(XCubeData.GetAccessoryData(), AccessoryDataBase).SelectOrdercode("Commissioning costs", "XCC-Service-1")
        End If

        ' ToogleHeaterControls re-checks the box that matches the stored kind and sets CoilUsage.
        ' SetHeaterCoolerAccessory then moves the accessory selection to the new kind.
        ToogleHeaterControls()
        SetHeaterCoolerAccessory()

        RaiseEvent UpdateCaptionHeaterCooler(Me, EventArgs.Empty)
        RaiseEvent HeaterDataChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub ToogleHeaterControls()

        ' Maps the stored heater kind to group visibility, CoilUsage and the matching checkbox.
        ' This lets the same routine serve both the initial load and user changes.
        Select Case XCubeData.XCubeHeaterData.HeaterTypeSelection

            Case KindOfCoil.DuctHeaterPWW
                SetPKWDuctModul()
                chkHeaterPWWDuct.Checked = True

            Case KindOfCoil.HeaterModulPWW
                SetPKWDuctModul()
                chkHeaterPWWModul.Checked = True

            ' An electric heater needs air data only, so the medium group stays hidden while the
            ' air group and the HR checkbox are shown.
            Case KindOfCoil.ElectricHeater
                grpCoolerPKWmodul.Enabled = False
                grpCoolerPKWmodul.Visible = False
                grpHeaterPWW.Enabled = True
                grpHeaterPWW.Visible = True
                grpPWWAir.Enabled = True
                grpPWWAir.Visible = True
                grpPWWMedium.Enabled = False
                grpPWWMedium.Visible = False
                chkPWWTakeWRGData.Enabled = True
                chkPWWTakeWRGData.Visible = True
                CoilUsage = CoilUsage.Heater
                chkElectroHeater.Checked = True

            ' Only the combined kind shows the cooler group, so PKW inputs are reachable only in
            ' this case.
            Case KindOfCoil.HeaterPWWChillerPKW
                grpCoolerPKWmodul.Enabled = True
                grpCoolerPKWmodul.Visible = True
                grpHeaterPWW.Enabled = True
                grpHeaterPWW.Visible = True
                grpPWWAir.Enabled = True
                grpPWWAir.Visible = True
                grpPWWMedium.Enabled = True
                grpPWWMedium.Visible = True
                chkPWWTakeWRGData.Enabled = True
                chkPWWTakeWRGData.Visible = True
                CoilUsage = CoilUsage.HeaterChiller
                chkHeaterPWWCoolerPKW.Checked = True

            ' For NoSelection, and any kind not listed above, everything is hidden and disabled,
            ' including chkPWWTakeWRGData. TemperatureDataValidating then skips its check because
            ' that box is disabled.
            Case Else
                grpCoolerPKWmodul.Enabled = False
                grpCoolerPKWmodul.Visible = False
                grpHeaterPWW.Enabled = False
                grpHeaterPWW.Visible = False
                grpPWWAir.Enabled = False
                grpPWWAir.Visible = False
                grpPWWMedium.Enabled = False
                grpPWWMedium.Visible = False
                chkPWWTakeWRGData.Enabled = False
                chkPWWTakeWRGData.Visible = False
                CoilUsage = CoilUsage.NoSelection
                chkNoHeater.Checked = True

        End Select

        ' While HR data is in use, any intake temperature or humidity still showing text is
        ' cleared back to NaN and disabled. This keeps the inputs consistent with the flag after a
        ' kind change.
        If chkPWWTakeWRGData.Checked Then

            If Not icPWWAirIntakeTemperature.TextInput.EditValue Is Nothing OrElse
                Not icPWWAirRelHumidity.TextInput.EditValue Is Nothing Then
                ResetPWW_WRGValues()
            End If
        Else
            ' Without HR data, an intake temperature that holds a value is made editable again.
            ' Only the temperature is re-enabled here; the humidity input keeps its current state.
            If Not icPWWAirIntakeTemperature.TextInput.EditValue Is Nothing Then
                icPWWAirIntakeTemperature.Enabled = True
            End If
        End If

        If chkPKWTakeWRGData.Checked Then

            If Not icPKWAirIntakeTemperature.TextInput.EditValue Is Nothing OrElse
                Not icPKWAirRelHumidity.TextInput.EditValue Is Nothing Then
                ResetPKW_WRGValues()
            End If
        Else
            If Not icPKWAirIntakeTemperature.TextInput.EditValue Is Nothing Then
                icPKWAirIntakeTemperature.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared layout for the duct and module PWW kinds: heater group with both air and medium data,
    ''' no cooler group, CoilUsage Heater.
    ''' </summary>
    Private Sub SetPKWDuctModul()
        grpCoolerPKWmodul.Enabled = False
        grpCoolerPKWmodul.Visible = False
        grpHeaterPWW.Enabled = True
        grpHeaterPWW.Visible = True
        grpPWWAir.Enabled = True
        grpPWWAir.Visible = True
        grpPWWMedium.Enabled = True
        grpPWWMedium.Visible = True
        chkPWWTakeWRGData.Enabled = True
        chkPWWTakeWRGData.Visible = True
        CoilUsage = CoilUsage.Heater
    End Sub

#End Region

    ''' <summary>
    ''' First resets all four heater/cooler accessory groups to index 0. For the selected heater
    ''' kind it then selects the one accessory in that kind's group whose Index is above 0 and whose
    ''' IsValidSelection is true.
    ''' </summary>
    Public Sub SetHeaterCoolerAccessory()

        If Not XCubeData Is Nothing Then

            Dim accessoryData As IAccessoryData = XCubeData.GetAccessoryData()
            Dim accGroup As IAccessoryGroup = Nothing
            Dim accessory As IAccessory = Nothing

            If Not accessoryData Is Nothing Then

                With AccessoryFactory.Instance
                    ' Index 0 is treated as the neutral entry. Resetting every group first ensures
                    ' that switching kinds leaves no accessory selected in the group of the
                    ' previous kind.
                    .GetAccesoryGroupForKindOfCoil(accessoryData, AccessoryFactory.HeaterCoolerGroup.ElectricHeater).SelectedIndex = 0
                    .GetAccesoryGroupForKindOfCoil(accessoryData, AccessoryFactory.HeaterCoolerGroup.HeaterPWWDuctCooler400V).SelectedIndex = 0
                    .GetAccesoryGroupForKindOfCoil(accessoryData, AccessoryFactory.HeaterCoolerGroup.HeaterPWWModuleCooler230VPKW).SelectedIndex = 0
                    .GetAccesoryGroupForKindOfCoil(accessoryData, AccessoryFactory.HeaterCoolerGroup.HeaterPWWModulePKW).SelectedIndex = 0

                    ' With NoSelection every group stays at index 0.
                    If XCubeData.XCubeHeaterData.HeaterTypeSelection <> KindOfCoil.NoSelection Then

                        Dim heaterCooler As AccessoryFactory.HeaterCoolerGroup

                        ' Mapping used here: ElectricHeater to ElectricHeater, DuctHeaterPWW to
                        ' HeaterPWWDuctCooler400V, HeaterModulPWW to HeaterPWWModuleCooler230VPKW,
                        ' and HeaterPWWChillerPKW to HeaterPWWModulePKW.
                        Select Case XCubeData.XCubeHeaterData.HeaterTypeSelection
                            Case KindOfCoil.ElectricHeater
                                heaterCooler = AccessoryFactory.HeaterCoolerGroup.ElectricHeater
                            Case KindOfCoil.DuctHeaterPWW
                                heaterCooler = AccessoryFactory.HeaterCoolerGroup.HeaterPWWDuctCooler400V
                            Case KindOfCoil.HeaterModulPWW
                                heaterCooler = AccessoryFactory.HeaterCoolerGroup.HeaterPWWModuleCooler230VPKW
                            Case KindOfCoil.HeaterPWWChillerPKW
                                heaterCooler = AccessoryFactory.HeaterCoolerGroup.HeaterPWWModulePKW
                        End Select

                        accGroup = .GetAccesoryGroupForKindOfCoil(accessoryData, heaterCooler)
                        ' SingleOrDefault returns Nothing when no accessory qualifies, leaving the
                        ' group at 0. It throws when more than one qualifies, so at most one valid
                        ' entry with Index above 0 is expected per group.
                        accessory = accGroup.Accessories.SingleOrDefault(Function(a) a.Index > 0 AndAlso a.IsValidSelection)

                        If Not accessory Is Nothing Then
                            accGroup.SelectedIndex = (accessory.Index)
                        End If

                    End If

                End With
            End If
        End If
    End Sub

#Region "Data Transfer"

    ''' <summary>
    ''' True copies the model into both the PWW and PKW inputs. False copies all fourteen input
    ''' values back into XCubeHeaterData and XCubeChillerData. Neither direction runs the validation
    ''' rules.
    ''' </summary>
    Friend Sub UpdateData(writeToControl As Boolean)

        If writeToControl Then
            ' The AddEventHandler subscriptions are detached while the model values are pushed
            ' into the inputs, so those handlers cannot react to the loading, and they are
            ' reattached at the end. Handlers bound with Handles stay attached.
            RemoveEventHandler()

            chkPWWTakeWRGData.EditValue = XCubeData.XCubeHeaterData.CalculatedWRGSelection
            icPWWAirIntakeTemperature.InternalValue = XCubeData.XCubeHeaterData.DownstreamTemperatureIn
            icPWWAirOutletTemperature.InternalValue = XCubeData.XCubeHeaterData.DownstreamTemperatureOut
            icPWWAirRelHumidity.InternalValue = XCubeData.XCubeHeaterData.DownstreamRelHumidityIn
            PWWmediaTempEInputControl.InternalValue = XCubeData.XCubeHeaterData.MediaTemperatureIn
            PWWmediaTempAInputControl.InternalValue = XCubeData.XCubeHeaterData.MediaTemperatureOut
            icPWWMediumGlycolPart.InternalValue = XCubeData.XCubeHeaterData.MediaGlycolpart

            chkPKWTakeWRGData.EditValue = XCubeData.XCubeChillerData.CalculatedWRGSelection
            icPKWAirIntakeTemperature.InternalValue = XCubeData.XCubeChillerData.DownstreamTemperatureIn
            icPKWAirOutletTemperature.InternalValue = XCubeData.XCubeChillerData.DownstreamTemperatureOut
            icPKWAirRelHumidity.InternalValue = XCubeData.XCubeChillerData.DownstreamRelHumidityIn
            PKWmediaTempEInputControl.InternalValue = XCubeData.XCubeChillerData.MediaTemperatureIn
            PKWmediaTempAInputControl.InternalValue = XCubeData.XCubeChillerData.MediaTemperatureOut
            icPKWMediumGlycolPart.InternalValue = XCubeData.XCubeChillerData.MediaGlycolpart

            AddEventHandler()

        Else
            ' CalculatedWRGSelection receives the checkbox EditValue as it is; every other
            ' property receives the input's InternalValue.
            XCubeData.XCubeHeaterData.CalculatedWRGSelection = chkPWWTakeWRGData.EditValue
            XCubeData.XCubeHeaterData.DownstreamTemperatureIn = icPWWAirIntakeTemperature.InternalValue
            XCubeData.XCubeHeaterData.DownstreamTemperatureOut = icPWWAirOutletTemperature.InternalValue
            XCubeData.XCubeHeaterData.DownstreamRelHumidityIn = icPWWAirRelHumidity.InternalValue
            XCubeData.XCubeHeaterData.MediaTemperatureIn = PWWmediaTempEInputControl.InternalValue
            XCubeData.XCubeHeaterData.MediaTemperatureOut = PWWmediaTempAInputControl.InternalValue
            XCubeData.XCubeHeaterData.MediaGlycolpart = icPWWMediumGlycolPart.InternalValue

            XCubeData.XCubeChillerData.CalculatedWRGSelection = chkPKWTakeWRGData.EditValue
            XCubeData.XCubeChillerData.DownstreamTemperatureIn = icPKWAirIntakeTemperature.InternalValue
            XCubeData.XCubeChillerData.DownstreamTemperatureOut = icPKWAirOutletTemperature.InternalValue
            XCubeData.XCubeChillerData.DownstreamRelHumidityIn = icPKWAirRelHumidity.InternalValue
            XCubeData.XCubeChillerData.MediaTemperatureIn = PKWmediaTempEInputControl.InternalValue
            XCubeData.XCubeChillerData.MediaTemperatureOut = PKWmediaTempAInputControl.InternalValue
            XCubeData.XCubeChillerData.MediaGlycolpart = icPKWMediumGlycolPart.InternalValue
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Sets every caption through Translate. The PWW and PKW groups share the same source strings.
    ''' </summary>
    Public Sub UpdateLanguage()
        grpPWWAir.Text = Translate("Air data")
        grpPWWMedium.Text = Translate("Medium data")
        chkPWWTakeWRGData.Text = Translate("Use HR data")
        lblPWWMediumGlycolPart.Text = Translate("Glycol ratio")
        lblPWWAirTemperature.Text = Translate("Temperatures")
        lblPWWMediumTemperature.Text = Translate("Temperatures")
        lblPWWAirRelHumidity.Text = Translate("Rel. humidity")
        lblPWWAirIntake.Text = Translate("Intake")
        lblPWWMediumIntake.Text = Translate("Intake")
        lblPWWAirOutlet.Text = Translate("Outlet")
        lblPWWMediumOutlet.Text = Translate("Outlet")

        grpPKWAir.Text = Translate("Air data")
        grpPKWMedium.Text = Translate("Medium data")
        chkPKWTakeWRGData.Text = Translate("Use HR data")
        lblPKWMediumGlycolPart.Text = Translate("Glycol ratio")
        lblPKWAirTemperature.Text = Translate("Temperatures")
        lblPKWMediumTemperature.Text = Translate("Temperatures")
        lblPKWAirRelHumidity.Text = Translate("Rel. humidity")
        lblPKWAirIntake.Text = Translate("Intake")
        lblPKWMediumIntake.Text = Translate("Intake")
        lblPKWAirOutlet.Text = Translate("Outlet")
        lblPKWMediumOutlet.Text = Translate("Outlet")

        chkNoHeater.Properties.Caption = Translate("Without heater")
        chkElectroHeater.Properties.Caption = Translate("Electric heater")
        chkHeaterPWWDuct.Properties.Caption = Translate("Heater Duct PWW")
        chkHeaterPWWModul.Properties.Caption = Translate("Heater Modul PWW")
        ' The two translated parts are joined with a line feed, so the caption of the
        ' combined-kind checkbox spans two lines.
        chkHeaterPWWCoolerPKW.Properties.Caption = Translate("Heater PWW") & "/" & Chr(10) & Translate("Cooler Modul PKW")

        grpHeaterPWW.Text = Translate("Heater PWW")
        grpCoolerPKWmodul.Text = Translate("Cooler Modul PKW")

    End Sub

    Public Sub UpdateSystemOfUnits()

    End Sub

#Region "Today WRG Values"

    ''' <summary>
    ''' Used when HR data is selected. Intake temperature and relative humidity are no longer user
    ''' entries: NaN marks them unset in both the input and XCubeHeaterData, the text is cleared and
    ''' both inputs are disabled.
    ''' </summary>
    Private Sub ResetPWW_WRGValues()

        icPWWAirIntakeTemperature.InternalValue = Double.NaN
        icPWWAirRelHumidity.InternalValue = Double.NaN

        icPWWAirIntakeTemperature.TextInput.EditValue = Nothing
        icPWWAirRelHumidity.TextInput.EditValue = Nothing

        icPWWAirIntakeTemperature.Enabled = False
        icPWWAirRelHumidity.Enabled = False

        ' The model is written directly here, because disabled inputs never raise Validated to
        ' carry the NaN over.
        XCubeData.XCubeHeaterData.DownstreamTemperatureIn = Double.NaN
        XCubeData.XCubeHeaterData.DownstreamRelHumidityIn = Double.NaN

    End Sub

    Private Sub ResetPKW_WRGValues()

        icPKWAirIntakeTemperature.InternalValue = Double.NaN
        icPKWAirRelHumidity.InternalValue = Double.NaN

        icPKWAirIntakeTemperature.TextInput.EditValue = Nothing
        icPKWAirRelHumidity.TextInput.EditValue = Nothing

        icPKWAirIntakeTemperature.Enabled = False
        icPKWAirRelHumidity.Enabled = False

        XCubeData.XCubeChillerData.DownstreamTemperatureIn = Double.NaN
        XCubeData.XCubeChillerData.DownstreamRelHumidityIn = Double.NaN

    End Sub

    ''' <summary>
    ''' Used when HR data is switched off. It fills intake temperature 10 and humidity 15 into both
    ''' the inputs and XCubeHeaterData, and enables both inputs for editing.
    ''' </summary>
    Private Sub SetPWW_WRGDefaults()

        icPWWAirIntakeTemperature.InternalValue = 10
        icPWWAirRelHumidity.InternalValue = 15

        icPWWAirIntakeTemperature.Enabled = True
        icPWWAirRelHumidity.Enabled = True

        XCubeData.XCubeHeaterData.DownstreamTemperatureIn = 10
        XCubeData.XCubeHeaterData.DownstreamRelHumidityIn = 15

    End Sub

    ''' <summary>
    ''' PKW counterpart of SetPWW_WRGDefaults, with intake temperature 25 and humidity 15, written
    ''' to XCubeChillerData.
    ''' </summary>
    Private Sub SetPKW_WRGDefaults()

        icPKWAirIntakeTemperature.InternalValue = 25
        icPKWAirRelHumidity.InternalValue = 15

        icPKWAirIntakeTemperature.Enabled = True
        icPKWAirRelHumidity.Enabled = True

        XCubeData.XCubeChillerData.DownstreamTemperatureIn = 25
        XCubeData.XCubeChillerData.DownstreamRelHumidityIn = 15

    End Sub

#End Region

#Region "Event handling"

    ''' <summary>
    ''' Stores the HR choice in the model first, so the branch below and any HeaterDataChanged
    ''' listener read the new state.
    ''' </summary>
    Private Sub PWW_WRGDataCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkPWWTakeWRGData.CheckedChanged

        XCubeData.XCubeHeaterData.CalculatedWRGSelection = chkPWWTakeWRGData.Checked

        ' Checked clears and locks the intake values. Unchecked restores the defaults and moves
        ' focus to the intake temperature when it can take focus.
        If XCubeData.XCubeHeaterData.CalculatedWRGSelection Then
            ResetPWW_WRGValues()
        Else
            SetPWW_WRGDefaults()

            If icPWWAirIntakeTemperature.CanFocus Then
                icPWWAirIntakeTemperature.Focus()
            End If
        End If

        RaiseEvent HeaterDataChanged(Me, e)

    End Sub

    ''' <summary>
    ''' PKW counterpart of the PWW handler; it writes to XCubeChillerData and raises
    ''' ChillerDataChanged.
    ''' </summary>
    Private Sub PKW_WRGDataCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkPKWTakeWRGData.CheckedChanged

        XCubeData.XCubeChillerData.CalculatedWRGSelection = chkPKWTakeWRGData.Checked

        If XCubeData.XCubeChillerData.CalculatedWRGSelection Then
            ResetPKW_WRGValues()
        Else
            SetPKW_WRGDefaults()

            If icPKWAirIntakeTemperature.CanFocus Then
                icPKWAirIntakeTemperature.Focus()
            End If
        End If

        RaiseEvent ChillerDataChanged(Me, e)

    End Sub

#Region "PWW Panel"

    ''' <summary>
    ''' Runs only after TemperatureDataValidating accepted the pair, and stores the intake
    ''' temperature alone.
    ''' </summary>
    Private Sub OndownsteamTempEDataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeHeaterData.DownstreamTemperatureIn = icPWWAirIntakeTemperature.InternalValue
        RaiseEvent HeaterDataChanged(Me, e)
    End Sub

    Private Sub OndownsteamTempADataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeHeaterData.DownstreamTemperatureOut = icPWWAirOutletTemperature.InternalValue
        RaiseEvent HeaterDataChanged(Me, e)
    End Sub

    Private Sub OndownstreamRelHumidityEDataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeHeaterData.DownstreamRelHumidityIn = icPWWAirRelHumidity.InternalValue
        RaiseEvent HeaterDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Heating medium rule for either PWW medium input. The values must differ by more than 3 after
    ''' CInt rounding, and the intake must be at least the outlet. On failure the focus stays in the
    ''' input and its error text is set; on success both values are stored.
    ''' </summary>
    Private Sub mediaTempDataValidating(sender As Object, e As CancelEventArgs)

        Dim tempIn = PWWmediaTempEInputControl.InternalValue
        Dim tempOut = PWWmediaTempAInputControl.InternalValue

        Dim ic As InputControl
        ic = TryCast(sender, InputControl)
        ic.ErrorTextID = String.Empty

        ' CInt rounds each value before subtracting. Example: 70 and 66 give 4 and pass; 70 and 67
        ' give 3 and fail; 70.4 and 66.6 become 70 and 67 and also fail.
        If Math.Abs(CInt(tempIn) - CInt(tempOut)) <= 3 Then
            e.Cancel = True
            ic.ErrorTextID = Translate("Eingangswert und Ausgangswert müssen sich um mehr als drei Grad unterscheiden")
            Return
        End If

        ' Example: intake 60 and outlet 70 pass the gap test but fail here, because in heating the
        ' medium must leave colder than it enters.
        If tempIn < tempOut Then
            e.Cancel = True
            ic.ErrorTextID = Translate("Im Heizbetrieb muß der Eingangswert größer als der Ausgangswert sein")
            Return

        Else
            ' Both values are stored together, because the one being validated may have made the
            ' pair valid.
            XCubeData.XCubeHeaterData.MediaTemperatureIn = PWWmediaTempEInputControl.InternalValue
            XCubeData.XCubeHeaterData.MediaTemperatureOut = PWWmediaTempAInputControl.InternalValue
            RaiseEvent HeaterDataChanged(Me, e)
        End If

    End Sub

    Private Sub mediaTempADataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeHeaterData.MediaTemperatureOut = PWWmediaTempAInputControl.InternalValue
        RaiseEvent HeaterDataChanged(Me, e)
    End Sub

    Private Sub mediaGlycolDataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeHeaterData.MediaGlycolpart = icPWWMediumGlycolPart.InternalValue
        RaiseEvent HeaterDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Heating air rule shared by the PWW intake and outlet temperature inputs. The intake must not
    ''' exceed the outlet. For example, 10 in and 22 out is accepted, while 25 in and 22 out is
    ''' cancelled with an error.
    ''' </summary>
    Private Sub TemperatureDataValidating(sender As Object, e As CancelEventArgs)

        ' The HR checkbox is disabled only in the no-heater layout, so the air check is skipped
        ' when no PWW air data applies.
        If Not chkPWWTakeWRGData.Enabled Then
            Return
        End If

        Dim inputTemp As Double = icPWWAirIntakeTemperature.InternalValue
        Dim outputTemp As Double = icPWWAirOutletTemperature.InternalValue

        Dim ic As InputControl = TryCast(sender, InputControl)
        ic.ErrorTextID = String.Empty

        Dim translation As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' Equal values pass, because only a strictly greater intake is rejected. Accepted pairs
        ' are stored together before the single-value Validated handler runs.
        If inputTemp > outputTemp Then
            e.Cancel = True
            ic.ErrorTextID = translation.Translate("Im Heizbetrieb muß der Eingangswert kleiner als der Ausgangswert sein")
        Else
            XCubeData.XCubeHeaterData.DownstreamTemperatureIn = icPWWAirIntakeTemperature.InternalValue
            XCubeData.XCubeHeaterData.DownstreamTemperatureOut = icPWWAirOutletTemperature.InternalValue
            RaiseEvent HeaterDataChanged(Me, e)
        End If

    End Sub

#End Region

#Region "PKW Panel"

    ''' <summary>
    ''' Stores the PKW intake temperature once PKWTemperatureDataValidating has accepted the pair.
    ''' </summary>
    Private Sub PKWOndownsteamTempEDataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeChillerData.DownstreamTemperatureIn = icPKWAirIntakeTemperature.InternalValue
        RaiseEvent ChillerDataChanged(Me, e)
    End Sub

    Private Sub PKWOndownsteamTempADataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeChillerData.DownstreamTemperatureOut = icPKWAirOutletTemperature.InternalValue
        RaiseEvent ChillerDataChanged(Me, e)
    End Sub

    Private Sub PKWOndownstreamRelHumidityEDataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeChillerData.DownstreamRelHumidityIn = icPKWAirRelHumidity.InternalValue
        RaiseEvent ChillerDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Cooling medium rule for either PKW medium input. It uses the same rounded gap of more than
    ''' 3, but the direction is reversed: the intake must not exceed the outlet. For example, 6 in
    ''' and 12 out pass, while 12 in and 6 out are cancelled.
    ''' </summary>
    Private Sub PKWmediaTempDataValidating(sender As Object, e As CancelEventArgs)

        Dim tempIn = PKWmediaTempEInputControl.InternalValue
        Dim tempOut = PKWmediaTempAInputControl.InternalValue

        Dim ic As InputControl
        ic = TryCast(sender, InputControl)
        ic.ErrorTextID = String.Empty

        If Math.Abs(CInt(tempIn) - CInt(tempOut)) <= 3 Then
            e.Cancel = True
            ic.ErrorTextID = Translate("Eingangswert und Ausgangswert müssen sich um mehr als drei Grad unterscheiden")
            Return
        End If

        ' A pair that reaches this point already differs by more than 3 after rounding, so an
        ' accepted intake is always strictly below the outlet.
        If tempIn > tempOut Then
            e.Cancel = True
            ic.ErrorTextID = Translate("Im Kühlbetrieb muß der Eingangswert kleiner als der Ausgangswert sein")
            Return
        Else
            XCubeData.XCubeChillerData.MediaTemperatureIn = PKWmediaTempEInputControl.InternalValue
            XCubeData.XCubeChillerData.MediaTemperatureOut = PKWmediaTempAInputControl.InternalValue
            RaiseEvent ChillerDataChanged(Me, e)
        End If

    End Sub

    ''' <summary>
    ''' Cooling air rule: the intake must be at least the outlet. For example, 25 in and 18 out is
    ''' accepted, and 18 in and 25 out is cancelled.
    ''' </summary>
    Private Sub PKWTemperatureDataValidating(sender As Object, e As CancelEventArgs)

        ' chkPKWTakeWRGData is never disabled in this file, so unlike the PWW check this guard
        ' does not depend on the chosen heater kind.
        If Not chkPKWTakeWRGData.Enabled Then
            Return
        End If

        Dim inputTemp As Double = icPKWAirIntakeTemperature.InternalValue
        Dim outputTemp As Double = icPKWAirOutletTemperature.InternalValue

        Dim ic As InputControl = TryCast(sender, InputControl)
        ic.ErrorTextID = String.Empty

        Dim translation As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        If inputTemp < outputTemp Then
            e.Cancel = True
            ic.ErrorTextID = translation.Translate("Im Kühlbetrieb muß der Eingangswert größer als der Ausgangswert sein")
        Else
            XCubeData.XCubeChillerData.DownstreamTemperatureIn = icPKWAirIntakeTemperature.InternalValue
            XCubeData.XCubeChillerData.DownstreamTemperatureOut = icPKWAirOutletTemperature.InternalValue
            RaiseEvent ChillerDataChanged(Me, e)
        End If

    End Sub

    Private Sub PKWmediaTempADataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeChillerData.MediaTemperatureOut = PKWmediaTempAInputControl.InternalValue
        RaiseEvent ChillerDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' The glycol part has no validation rule and is stored as soon as the input validates.
    ''' </summary>
    Private Sub PKWmediaGlycolDataValidated(sender As Object, e As EventArgs)
        XCubeData.XCubeChillerData.MediaGlycolpart = icPKWMediumGlycolPart.InternalValue
        RaiseEvent ChillerDataChanged(Me, e)
    End Sub

#End Region

#End Region

End Class
