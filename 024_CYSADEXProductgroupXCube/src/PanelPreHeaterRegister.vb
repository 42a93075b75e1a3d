' Edits the preheater part of an XCubeData: the preheater type, chosen in a radio group, and the
' intake and outlet air temperatures. Initialize fills the controls from XCubeData and attaches
' handlers. UpdateData copies values either way, detaching handlers while it writes into the
' controls. User edits are written straight into XCubePreHeaterData and announced through one of
' three events. Any change to the intake temperature recomputes the allowed outlet range and may
' clamp the outlet. XCubeData must be assigned before Initialize, because most members dereference
' it without a check.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.XCube.Data

Public Class PanelPreHeaterRegister
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Attributes and Properties"

    Private _XCubeData As XCubeData
    Public Property XCubeData() As XCubeData
        Get
            Return _XCubeData
        End Get
        Set(ByVal value As XCubeData)
            _XCubeData = value
        End Set
    End Property

#End Region

#Region "Constructor and Translation"

    ''' <summary>
    ''' In the development environment the text is returned untranslated. Otherwise the translating
    ''' service is resolved through the service locator on every call.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return text
        End If

        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
    End Function

#End Region

#Region "Settings and Plausibility"

    Public Event PreHeaterDataChanged As EventHandler
    Public Event PreHeaterTypeSelectionChanged As EventHandler
    Public Event PreHeaterDownstreamDataChanged As EventHandler

#End Region

#Region "Settings Form"

    Public Sub Initialize()

        ' Returns before anything is touched, so the designer never reaches the service locator or
        ' the data.
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        InitializeControls()
        AddEventHandler()
        UpdateLanguage()
    End Sub
    Private Sub InitializeControls()

        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        ' Without data the control is only disabled, because every later step dereferences
        ' XCubeData.
        If XCubeData Is Nothing Then
            Enabled = False
        Else
            ' Group visibility is set from the stored type before UpdateData writes the radio
            ' index.
            ToogleTypeSelection()
            Enabled = True

            SetPreHeaterRegisterAccessory()
            UpdateData(True)

            SetComparisonPrecision()
        End If
    End Sub
    Private Sub AddEventHandler()

        ' Removing first keeps each handler attached at most once, since both Initialize and
        ' UpdateData call this.
        RemoveEventHandler()

        AddHandler icDownstreamTemperature.Validated, AddressOf icDownstreamTemperature_Validated
        AddHandler icUpstreamTemperature.Validated, AddressOf icUpstreamTemperature_Validated

        AddHandler rbgPreHeaterRegister.SelectedIndexChanged, AddressOf OnPreHeaterRegisterTypeSelectionChanged
    End Sub
    Private Sub RemoveEventHandler()

        RemoveHandler icDownstreamTemperature.Validated, AddressOf icDownstreamTemperature_Validated
        RemoveHandler icUpstreamTemperature.Validated, AddressOf icUpstreamTemperature_Validated

        RemoveHandler rbgPreHeaterRegister.SelectedIndexChanged, AddressOf OnPreHeaterRegisterTypeSelectionChanged
    End Sub
    ''' <summary>
    ''' True copies XCubePreHeaterData into the controls, False copies the controls back. Both
    ''' branches require XCubeData to be set.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)


        If writeToControl Then

            ' Detaching first keeps the SelectedIndex assignment below from running the
            ' type-change handler and raising its event.
            RemoveEventHandler()

            icDownstreamTemperature.InternalValue = XCubeData.XCubePreHeaterData.TemperatureOut
            icUpstreamTemperature.InternalValue = XCubeData.XCubePreHeaterData.TemperatureIn

            ' The enum value is used directly as the radio index, so KindOfHeatRegister must
            ' follow the item order set in UpdateLanguage: 0 for none, 1 for electric.
            rbgPreHeaterRegister.SelectedIndex = CInt(XCubeData.XCubePreHeaterData.PreHeaterTypeSelection)

            ' Runs while handlers are detached, but clamping can still write TemperatureOut and
            ' raise PreHeaterDownstreamDataChanged.
            CalculateUpstreamTempMinMax()

            AddEventHandler()

        Else
            XCubeData.XCubePreHeaterData.TemperatureOut = icDownstreamTemperature.InternalValue
            XCubeData.XCubePreHeaterData.TemperatureIn = icUpstreamTemperature.InternalValue

            XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = CType(rbgPreHeaterRegister.SelectedIndex, KindOfHeatRegister)
        End If
    End Sub

    Public Sub UpdateLanguage()
        grpLuftseitig.Text = Translate("Air data")
        lblDownstreamTemperature.Text = Translate("Outlet")
        lblUpstreamTemperature.Text = Translate("Intake")

        ' Items are addressed by position, so the radio group needs at least two items.
        rbgPreHeaterRegister.Properties.Items.Item(0).Description = Translate("No preheater")
        rbgPreHeaterRegister.Properties.Items.Item(1).Description = Translate("Electric preheater")


    End Sub
    Public Sub UpdateSystemOfUnits()
    End Sub


#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Updates the internal heat recovery value and updates the related min and max values
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdatePreHeaterUpstreamTemp()
        'Setzen der Eintritts-Temperatur aus den Winterdaten:
        If XCubeData Is Nothing Then Return

        ' The winter supply air temperature becomes the intake, and it is copied into the
        ' preheater data so that the control and the data agree before the range is recomputed.
        icUpstreamTemperature.InternalValue = XCubeData.XCubeAirData.WinterAirProperties.SupplyAirTemperature
        XCubeData.XCubePreHeaterData.TemperatureIn = icUpstreamTemperature.InternalValue

        CalculateUpstreamTempMinMax()
    End Sub
#End Region

#Region "Private Events"

    Private Sub icDownstreamTemperature_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Austritts-Temperatur
        XCubeData.XCubePreHeaterData.TemperatureOut = icDownstreamTemperature.InternalValue

        ' Only the outlet changed, and the range depends only on the intake, so nothing is
        ' recomputed here.
        RaiseEvent PreHeaterDownstreamDataChanged(sender, e)
    End Sub

    Private Sub icUpstreamTemperature_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Eintritts-Temperatur
        XCubeData.XCubePreHeaterData.TemperatureIn = icUpstreamTemperature.InternalValue

        ' Recomputed before PreHeaterDataChanged, so a clamp can raise
        ' PreHeaterDownstreamDataChanged first.
        CalculateUpstreamTempMinMax()
        RaiseEvent PreHeaterDataChanged(sender, e)
    End Sub

    Private Sub lblDownstreamTemperature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub OnPreHeaterRegisterTypeSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Ignores the change when the group holds no value.
        If rbgPreHeaterRegister.EditValue Is Nothing Then Return

        'wert von rb nach xcdata schreiben
        XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = CType(rbgPreHeaterRegister.SelectedIndex, KindOfHeatRegister)

        ' Visibility and the accessory follow the new type before the host is notified.
        ToogleTypeSelection()
        SetPreHeaterRegisterAccessory()

        RaiseEvent PreHeaterTypeSelectionChanged(sender, e)

    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' The air data group is shown only for KindOfHeatRegister.Electronic.
    ''' </summary>
    Private Sub ToogleTypeSelection()
        'Show or hide group box depending on selected heat register type
        If XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.Electronic Then
            grpLuftseitig.Visible = True
        Else
            grpLuftseitig.Visible = False
        End If
    End Sub

    Public Sub SetPreHeaterRegisterAccessory()
        If XCubeData IsNot Nothing Then
            Dim accessory As IAccessoryData = XCubeData.GetAccessoryData
            Dim pAcsGroup As IAccessoryGroup = Nothing
            Dim pAcs As IAccessory = Nothing
            pAcsGroup = AccessoryFactory.Instance.GetAccesoryGroupForKindOfCoil(accessory, AccessoryFactory.HeaterCoolerGroup.Heater)

            If pAcsGroup IsNot Nothing Then
                ' Starts at index 0, so type None always leaves the heater group at index 0.
                pAcsGroup.SelectedIndex = 0
                If (XCubeData.XCubePreHeaterData.PreHeaterTypeSelection <> KindOfHeatRegister.None) Then

                    ' SingleOrDefault expects at most one accessory with a positive index that is
                    ' a valid selection. If none matches, the index stays at 0.
                    pAcs = pAcsGroup.Accessories.SingleOrDefault(Function(a) a.Index > 0 AndAlso a.IsValidSelection)
                    If pAcs IsNot Nothing Then
                        pAcsGroup.SelectedIndex = pAcs.Index
                    End If
                End If
            End If

            XCubeData.GetAccessoryData()

        End If
    End Sub


    ''' <summary>
    ''' Sets the outlet range from the intake temperature. Example: a plate heat exchanger gives
    ''' DeltaT 11.5; with a supply air volume flow of 1000 this is 41400 / (1000 * 3.6 * 1.006 * 1.2
    ''' = 4345.92), about 9.53, so the outlet may lie between TemperatureIn and TemperatureIn +
    ''' 9.53. With no exchanger, DeltaT is 0 and Min equals Max. A volume flow of 0 makes the Double
    ''' division give infinity, or NaN when DeltaT is also 0.
    ''' </summary>
    Private Sub CalculateUpstreamTempMinMax()
        Dim mvarDeltaT As Double

        'Temperaturdifferenz bestimmen
        Select Case XCubeData.XCubeOptionsData.HeatRecoveryType
            Case HeatRecoveryType.PlateHeatExchanger
                mvarDeltaT = 11.5
            Case HeatRecoveryType.CounterFlow
                mvarDeltaT = 7.5
            Case Else '' Kein Wärmetauscher
                mvarDeltaT = 0
        End Select

        'Temperaturerhöhung durch Wärmrückgewinnung bestimmen (in Kelvin)
        Dim mDeltaTPre As Double = (mvarDeltaT * 3600) / (XCubeData.XCubeInputData.SupplyAirVolumeflow * 3.6 * 1.006 * 1.2)
        'gehört nicht zum Eigenschaftsfenster, sondern zur Berechnung
        'Set Temperatur values Min und Max:
        'max Austrittstemperatur errechnen, abhängig vom Wärmetauscher

        icDownstreamTemperature.MaxValue = XCubeData.XCubePreHeaterData.TemperatureIn + mDeltaTPre
        icDownstreamTemperature.MinValue = XCubeData.XCubePreHeaterData.TemperatureIn

        AdaptDownStreamTemp()

    End Sub

    ''' <summary>
    ''' Pulls the outlet back into the MinValue to MaxValue range. Each correction writes
    ''' TemperatureOut and raises PreHeaterDownstreamDataChanged. When MaxValue is not below
    ''' MinValue, at most one of the two checks changes the value.
    ''' </summary>
    Private Sub AdaptDownStreamTemp()

        If (icDownstreamTemperature.InternalValue < icDownstreamTemperature.MinValue) Then
            icDownstreamTemperature.InternalValue = icDownstreamTemperature.MinValue
            XCubeData.XCubePreHeaterData.TemperatureOut = Me.icDownstreamTemperature.InternalValue
            RaiseEvent PreHeaterDownstreamDataChanged(Me, EventArgs.Empty)
        End If

        If (icDownstreamTemperature.InternalValue > icDownstreamTemperature.MaxValue) Then
            icDownstreamTemperature.InternalValue = icDownstreamTemperature.MaxValue
            XCubeData.XCubePreHeaterData.TemperatureOut = Me.icDownstreamTemperature.InternalValue
            RaiseEvent PreHeaterDownstreamDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Public Sub SetComparisonPrecision()
        ' The unit system is read from the settings service on every call.
        Select Case ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsEnum
            ' Metric and Imperial get a comparison tolerance of 0.11 on the outlet maximum. Every
            ' other unit system gets 0.001.
            Case CYSADEXSystemOfUnits.Metric, CYSADEXSystemOfUnits.Imperial
                icDownstreamTemperature.ComparisonPrecisionMaxValue = 0.11
            Case Else
                icDownstreamTemperature.ComparisonPrecisionMaxValue = 0.001
        End Select
    End Sub

#End Region

End Class
