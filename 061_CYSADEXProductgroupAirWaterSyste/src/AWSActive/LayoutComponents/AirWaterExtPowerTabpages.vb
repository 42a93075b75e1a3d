' Shows cooling and heating performance inputs for an active air-water system on two tab pages,
' each hosting one power control bound to the same AirWaterSystemsExtActiveData object. Initialize
' must run first: it stores that object, labels the fields and sets their ranges and starting
' values. It also uses the calculator to derive either the water flow or the water temperature
' difference, depending on the strategy. ReCalculate is then called with the current data. It
' shows the pages that match the operation, swaps which of flow and temperature difference is
' editable, and recomputes the temperature-difference bounds. It then hands off to each control's
' ReCalculate and finally rebuilds the warnings and pushes them onto every child InputControl.
' Input changes in either control are re-raised as this class's own
' AirWaterSystemsExtInputDataChanged event, and UpdateLanguage relabels everything after a
' language switch.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils

Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Cache
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports Tools.Interchange.clsUnits
Imports CommonServiceLocator
Imports System.Drawing


Namespace AWSActive.LayoutComponents
''' <summary>
''' The tab control, the two tab pages and the two power controls used throughout are created by
''' InitializeComponent, so no member here may be touched before the constructor has run.
''' </summary>
Public Class AirWaterExtPowerTabpages

#Region "Declarations"

    ''' <summary>
    ''' represents setting items of active AWS
    ''' </summary>
    ''' <remarks></remarks>
    Public Event AirWaterSystemsExtInputDataChanged As EventHandler


    ''' <summary>
    ''' Set only by Initialize and read by the warning code. Warnings therefore reflect the object
    ''' stored at Initialize, not necessarily the argument later passed to ReCalculate, and calling
    ''' ReCalculate before Initialize leaves this reference Nothing.
    ''' </summary>
    Dim _AWSData As AirWaterSystemsExtActiveData
    Dim _settingsService As ISettingsService

#End Region

    ''' <summary>
    ''' default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Tab captions are translated once here; UpdateLanguage does not touch them, so they keep
        ' the language that was active at construction.
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Me.TabPowerCooling.Text = translatingService.Translate("Cooling")
        Me.TabPowerHeating.Text = translatingService.Translate("Heating")


    End Sub


    ''' <summary>
    ''' Initializes the layout items of the tabpageins and sets translation and properties
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize(ByVal AirWaterSystemsExtData As AirWaterSystemsExtActiveData)

        ' Resolved on each call rather than cached, so labels use whatever translator the service
        ' locator returns now.
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

#Region "Heating Calculator"
        ' Set Calculator
        Dim AirWaterSystemsExtCalculator = New AWSExt_DID614_Calculator(AirWaterSystemsExtData)
#End Region

        ' Stored before any field is filled so that GetWarnings and UpdateWarnings, reached later
        ' through ReCalculate, read the same object the controls were initialized from.
        _AWSData = AirWaterSystemsExtData


        'Initialize Power Control
        AWSPowerControlCooling.AirWaterSystemsExtData = AirWaterSystemsExtData
        ' Both controls reference one data object; cooling and heating differ only in which of its
        ' Cooling or Heating properties are read below.
        AWSPowerControlHeating.AirWaterSystemsExtData = AirWaterSystemsExtData

#Region "Translation Text"

        ' Applies the same labels and units to both controls; the dew point result is the only
        ' field handled differently. Labels are a symbol, a backslash and a translated subscript,
        ' e.g. "t" plus the translation of "Pr" gives "t\" followed by that text.
        For Each PowerControlControl In New AirWaterSystemsExtPowerControl() {AWSPowerControlCooling, AWSPowerControlHeating}
            With PowerControlControl
                .inpTPrimaryAir.LabelID = $"{"t"}\{translatingService.Translate("Pr")}"
                .inpTPrimaryAir.Unit = eUnit.degC
                .inpTWaterSupply.LabelID = $"{"t"}\{translatingService.Translate("WS")}"
                .inpTWaterSupply.Unit = eUnit.degC
                .inpVWater.LabelID = $"{"V"}\{translatingService.Translate("W")}"
                .inpVWater.Unit = eUnit.LS
                .inpTReference.LabelID = $"{"t"}\{translatingService.Translate("R")}"
                .inpTReference.Unit = eUnit.degC
                ' The humidity label is built from fixed symbols and is not translated.
                .inpRelativeHumidity.LabelID = $"{"RH"} {"φ"}"
                .inpRelativeHumidity.Unit = eUnit.PER
                .inpDeltaTWater.LabelID = $"{"Δt"}\{translatingService.Translate("WR")}"
                .inpDeltaTWater.Unit = eUnit.K


                ' Result fields get labels and units only; their values come from the controls'
                ' own recalculation.
                With .resPowerTotal
                    .LabelID = $"{"Q"}\{translatingService.Translate("Ges.")}"
                    .Unit = eUnit.KW
                End With
                With .resPowerWater
                    .LabelID = $"{"Q"}\{translatingService.Translate("Sec.")}"
                    .Unit = eUnit.KW
                End With

                With .resDeltaPWater
                    .LabelID = $"{"ΔP"}\{translatingService.Translate("W")}"
                    .Unit = eUnit.BAR
                End With


                With .resDeltaTwater
                    .LabelID = $"{"Δt"}\{translatingService.Translate("WR")}"
                    .Unit = eUnit.K
                End With

                With .resVWater
                    .LabelID = $"{"V"}\{translatingService.Translate("W")}"
                    .Unit = eUnit.LS
                End With

                With .resDewPoint
                    .Visible = PowerControlControl Is AWSPowerControlCooling  'Heating AWS don't need display the dew point
                    If PowerControlControl Is AWSPowerControlCooling Then

                        ' The subscript here is the literal word; UpdateLanguage later replaces it
                        ' with the translated one.
                        .LabelID = $"{"t"}\{"Dewpoint"}"
                        .Unit = eUnit.degC

                    End If

                End With
            End With
        Next

#End Region

        '=====================================================================
        ' COOLING POWER CONTROL
        '=====================================================================

        With AWSPowerControlCooling
            'Temperature primary air 
            .inpTPrimaryAir.MinValue = AirWaterSystemsExtData.PrimaryAirTemperatureCooling.MinValue
            ' For each field the range is assigned first and the stored value second, all taken
            ' from the matching Cooling property of the data object.
            .inpTPrimaryAir.MaxValue = AirWaterSystemsExtData.PrimaryAirTemperatureCooling.MaxValue
            .inpTPrimaryAir.InternalValue = AirWaterSystemsExtData.PrimaryAirTemperatureCooling.Value
            'Temperature water supply 
            .inpTWaterSupply.MinValue = AirWaterSystemsExtData.WaterSupplyTemperatureCooling.MinValue
            .inpTWaterSupply.MaxValue = AirWaterSystemsExtData.WaterSupplyTemperatureCooling.MaxValue
            .inpTWaterSupply.InternalValue = AirWaterSystemsExtData.WaterSupplyTemperatureCooling.Value
            'Temperature difference water

            If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.V Then
                .inpDeltaTWater.InternalValue = AirWaterSystemsExtData.DeltaTWaterCooling.Value
                .inpVWater.InternalValue = AirWaterSystemsExtCalculator.CalcVWater(AirWaterSystemsExtActiveData.eOperation.Cooling)
            Else
                .inpVWater.InternalValue = AirWaterSystemsExtData.WaterVolumeFlowCooling.Value
                .inpDeltaTWater.InternalValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling)
            End If
            'Water flow
            .resVWater.Value = .inpVWater.InternalValue
            .resDeltaTwater.Value = .inpDeltaTWater.InternalValue
            .inpVWater.MinValue = AirWaterSystemsExtData.WaterVolumeFlowCooling.MinValue
            .inpVWater.MaxValue = AirWaterSystemsExtData.WaterVolumeFlowCooling.MaxValue

            .inpDeltaTWater.ExtendedRangeMin = False
            ' The lower temperature-difference bound is the calculator's result at the maximum
            ' allowed flow and the upper bound its result at the minimum flow, so the bounds
            ' follow the flow range rather than fixed limits.
            .inpDeltaTWater.MinValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, AirWaterSystemsExtData.WaterVolumeFlowCooling.MaxValue)

            ' Clamps the starting value into the new range, e.g. bounds 3 to 7 K and a derived 2.5
            ' K give 3 K; the upper check below does the same for values above the maximum.
            If .inpDeltaTWater.InternalValue < .inpDeltaTWater.MinValue Then
                .inpDeltaTWater.InternalValue = .inpDeltaTWater.MinValue
            End If

            .inpDeltaTWater.ExtendedRangeMax = False
            .inpDeltaTWater.MaxValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, AirWaterSystemsExtData.WaterVolumeFlowCooling.MinValue)

            If .inpDeltaTWater.InternalValue > .inpDeltaTWater.MaxValue Then
                .inpDeltaTWater.InternalValue = .inpDeltaTWater.MaxValue
            End If


            ' Reference temperature
            .inpTReference.MinValue = AirWaterSystemsExtData.ReferenceTemperatureCooling.MinValue
            .inpTReference.MaxValue = AirWaterSystemsExtData.ReferenceTemperatureCooling.MaxValue
            .inpTReference.InternalValue = AirWaterSystemsExtData.ReferenceTemperatureCooling.Value

            ' Relative humidity is shown only on the cooling page; the heating control hides it
            ' below.
            .inpRelativeHumidity.Visible = True
            .inpRelativeHumidity.MinValue = AirWaterSystemsExtData.RelativeHumidityCooling.MinValue
            .inpRelativeHumidity.MaxValue = AirWaterSystemsExtData.RelativeHumidityCooling.MaxValue
            .inpRelativeHumidity.InternalValue = AirWaterSystemsExtData.RelativeHumidityCooling.Value

            'Set page visible depending on Operation Power
            TabPowerCooling.PageVisible = AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Cooling Or AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Both

        End With
        '=====================================================================
        ' HEATING POWER CONTROL
        '=====================================================================
        With AWSPowerControlHeating
            'Temperature primary air 
            .inpTPrimaryAir.MinValue = AirWaterSystemsExtData.PrimaryAirTemperatureHeating.MinValue
            .inpTPrimaryAir.MaxValue = AirWaterSystemsExtData.PrimaryAirTemperatureHeating.MaxValue
            .inpTPrimaryAir.InternalValue = AirWaterSystemsExtData.PrimaryAirTemperatureHeating.Value
            'Temperature water supply 
            .inpTWaterSupply.MinValue = AirWaterSystemsExtData.WaterSupplyTemperatureHeating.MinValue
            .inpTWaterSupply.MaxValue = AirWaterSystemsExtData.WaterSupplyTemperatureHeating.MaxValue
            ' The heating block repeats the cooling setup using the Heating properties of the data
            ' object.
            .inpTWaterSupply.InternalValue = AirWaterSystemsExtData.WaterSupplyTemperatureHeating.Value
            'Temperature difference water

            If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.V Then
                .inpDeltaTWater.InternalValue = AirWaterSystemsExtData.DeltaTWaterHeating.Value
                .inpVWater.InternalValue = AirWaterSystemsExtCalculator.CalcVWater(AirWaterSystemsExtActiveData.eOperation.Heating)

            Else
                .inpVWater.InternalValue = AirWaterSystemsExtData.WaterVolumeFlowHeating.Value
                .inpDeltaTWater.InternalValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating)

            End If
            'Water flow
            .resVWater.Value = .inpVWater.InternalValue
            .resDeltaTwater.Value = .inpDeltaTWater.InternalValue
            .inpVWater.MinValue = AirWaterSystemsExtData.WaterVolumeFlowHeating.MinValue
            .inpVWater.MaxValue = AirWaterSystemsExtData.WaterVolumeFlowHeating.MaxValue

            .inpDeltaTWater.ExtendedRangeMin = False
            ' For heating the pairing is the other way round from cooling: the lower bound uses
            ' the minimum flow and the upper bound the maximum flow.
            .inpDeltaTWater.MinValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, AirWaterSystemsExtData.WaterVolumeFlowHeating.MinValue)

            If .inpDeltaTWater.InternalValue < .inpDeltaTWater.MinValue Then
                .inpDeltaTWater.InternalValue = .inpDeltaTWater.MinValue
            End If

            .inpDeltaTWater.ExtendedRangeMax = False
            .inpDeltaTWater.MaxValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, AirWaterSystemsExtData.WaterVolumeFlowHeating.MaxValue)

            If .inpDeltaTWater.InternalValue > .inpDeltaTWater.MaxValue Then
                .inpDeltaTWater.InternalValue = .inpDeltaTWater.MaxValue
            End If

            ' Only the heating temperature-difference field is explicitly refreshed after its
            ' bounds and value change.
            .inpDeltaTWater.Refresh()


            ' Reference temperature
            .inpTReference.MinValue = AirWaterSystemsExtData.ReferenceTemperatureHeating.MinValue
            .inpTReference.MaxValue = AirWaterSystemsExtData.ReferenceTemperatureHeating.MaxValue
            .inpTReference.InternalValue = AirWaterSystemsExtData.ReferenceTemperatureHeating.Value

            .inpRelativeHumidity.Visible = False

            'Set page visible depending on Operation Power
            TabPowerHeating.PageVisible = AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Heating Or AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Both

        End With

        ' The quantity taken from the data becomes the visible input and the derived one a visible
        ' result: Q shows the flow input and the temperature-difference result, V the reverse. A
        ' strategy matching neither case leaves visibility as the designer set it.
        Select Case AirWaterSystemsExtData.Strategie
            Case AirWaterSystemsExtActiveData.eStrategy.Q
                With AWSPowerControlCooling
                    .inpDeltaTWater.Visible = False
                    .inpVWater.Visible = True
                    .resVWater.Visible = False
                    .resDeltaTwater.Visible = True
                End With
                With AWSPowerControlHeating
                    .inpDeltaTWater.Visible = False
                    .inpVWater.Visible = True
                    .resVWater.Visible = False
                    .resDeltaTwater.Visible = True
                End With
            Case AirWaterSystemsExtActiveData.eStrategy.V
                With AWSPowerControlCooling
                    .inpDeltaTWater.Visible = True
                    .inpVWater.Visible = False
                    .resVWater.Visible = True
                    .resDeltaTwater.Visible = False
                End With
                With AWSPowerControlHeating
                    .inpDeltaTWater.Visible = True
                    .inpVWater.Visible = False
                    .resVWater.Visible = True
                    .resDeltaTwater.Visible = False
                End With
        End Select

    End Sub


    ''' <summary>
    ''' Delegates to both controls regardless of which pages are currently visible.
    ''' </summary>
    Public Sub NoResults()

        Me.AWSPowerControlCooling.NoResults()
        Me.AWSPowerControlHeating.NoResults()

    End Sub

    ''' <summary>
    ''' Returns False as soon as a control's own ReCalculate fails, in which case warnings are not
    ''' rebuilt. Otherwise it refreshes the warnings and returns True. An operation value matching
    ''' none of the three cases skips straight to the warnings.
    ''' </summary>
    Public Function ReCalculate(ByVal AirWaterSystemsExtData As AirWaterSystemsExtActiveData) As Boolean


        ' A fresh calculator per call so the bounds below use the values now in the passed data
        ' object.
        Dim AirWaterSystemsExtCalculator = New AWSExt_DID614_Calculator(AirWaterSystemsExtData)


        ' Select Case True runs the first case whose expression is True, giving one branch per
        ' operation.
        Select Case True

            Case AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Cooling

                ' Pages are addressed by index here, with index 0 handled as cooling and 1 as
                ' heating, matching the controls configured in each branch.
                Me.PowerTabControl.TabPages.Item(0).PageVisible = True
                Me.PowerTabControl.TabPages.Item(1).PageVisible = False

                ' Visibility is set again on every call because the strategy can change after
                ' Initialize; the rule is the same as in Initialize.
                If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.Q Then

                    Me.AWSPowerControlCooling.inpDeltaTWater.Visible = False
                    Me.AWSPowerControlCooling.inpVWater.Visible = True
                    Me.AWSPowerControlCooling.resDeltaTwater.Visible = True
                    Me.AWSPowerControlCooling.resVWater.Visible = False

                ElseIf AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.V Then

                    Me.AWSPowerControlCooling.inpDeltaTWater.Visible = True
                    Me.AWSPowerControlCooling.inpVWater.Visible = False
                    Me.AWSPowerControlCooling.resDeltaTwater.Visible = False
                    Me.AWSPowerControlCooling.resVWater.Visible = True

                End If

                ' Bounds are recomputed here but, unlike Initialize, the current value is not
                ' clamped, so an out-of-range value stays in the field and is reported by
                ' GetWarnings instead.
                AWSPowerControlCooling.inpDeltaTWater.ExtendedRangeMin = False
                AWSPowerControlCooling.inpDeltaTWater.MinValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, AirWaterSystemsExtData.WaterVolumeFlowCooling.MaxValue)

                AWSPowerControlCooling.inpDeltaTWater.ExtendedRangeMax = False
                AWSPowerControlCooling.inpDeltaTWater.MaxValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, AirWaterSystemsExtData.WaterVolumeFlowCooling.MinValue)

                ' A failed cooling calculation ends the method before warnings are computed.
                If Not AWSPowerControlCooling.ReCalculate(AirWaterSystemsExtData) Then Return False

            Case AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Heating

                Me.PowerTabControl.TabPages.Item(0).PageVisible = False
                Me.PowerTabControl.TabPages.Item(1).PageVisible = True

                If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.Q Then

                    Me.AWSPowerControlHeating.inpDeltaTWater.Visible = False
                    Me.AWSPowerControlHeating.inpVWater.Visible = True
                    Me.AWSPowerControlHeating.resDeltaTwater.Visible = True
                    Me.AWSPowerControlHeating.resVWater.Visible = False

                ElseIf AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.V Then

                    Me.AWSPowerControlHeating.inpDeltaTWater.Visible = True
                    Me.AWSPowerControlHeating.inpVWater.Visible = False
                    Me.AWSPowerControlHeating.resDeltaTwater.Visible = False
                    Me.AWSPowerControlHeating.resVWater.Visible = True

                End If

                AWSPowerControlHeating.inpDeltaTWater.ExtendedRangeMin = False
                ' Same heating bound pairing as in Initialize: minimum flow for the lower bound,
                ' maximum flow for the upper.
                AWSPowerControlHeating.inpDeltaTWater.MinValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, AirWaterSystemsExtData.WaterVolumeFlowHeating.MinValue)

                AWSPowerControlHeating.inpDeltaTWater.ExtendedRangeMax = False
                AWSPowerControlHeating.inpDeltaTWater.MaxValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, AirWaterSystemsExtData.WaterVolumeFlowHeating.MaxValue)

                If Not AWSPowerControlHeating.ReCalculate(AirWaterSystemsExtData) Then Return False

            ' With both operations the cooling control is recalculated first; if it fails, the
            ' heating control is not recalculated at all.
            Case AirWaterSystemsExtData.Operation = AirWaterSystemsExtActiveData.eOperation.Both

                Me.PowerTabControl.TabPages.Item(0).PageVisible = True
                Me.PowerTabControl.TabPages.Item(1).PageVisible = True

                If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.Q Then

                    Me.AWSPowerControlCooling.inpDeltaTWater.Visible = False
                    Me.AWSPowerControlCooling.inpVWater.Visible = True
                    Me.AWSPowerControlCooling.resDeltaTwater.Visible = True
                    Me.AWSPowerControlCooling.resVWater.Visible = False

                    Me.AWSPowerControlHeating.inpDeltaTWater.Visible = False
                    Me.AWSPowerControlHeating.inpVWater.Visible = True
                    Me.AWSPowerControlHeating.resDeltaTwater.Visible = True
                    Me.AWSPowerControlHeating.resVWater.Visible = False

                ElseIf AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.V Then

                    Me.AWSPowerControlCooling.inpDeltaTWater.Visible = True
                    Me.AWSPowerControlCooling.inpVWater.Visible = False
                    Me.AWSPowerControlCooling.resDeltaTwater.Visible = False
                    Me.AWSPowerControlCooling.resVWater.Visible = True

                    Me.AWSPowerControlHeating.inpDeltaTWater.Visible = True
                    Me.AWSPowerControlHeating.inpVWater.Visible = False
                    Me.AWSPowerControlHeating.resDeltaTwater.Visible = False
                    Me.AWSPowerControlHeating.resVWater.Visible = True

                End If

                AWSPowerControlCooling.inpDeltaTWater.ExtendedRangeMin = False
                AWSPowerControlCooling.inpDeltaTWater.MinValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, AirWaterSystemsExtData.WaterVolumeFlowCooling.MaxValue)
                AWSPowerControlCooling.inpDeltaTWater.ExtendedRangeMax = False
                AWSPowerControlCooling.inpDeltaTWater.MaxValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, AirWaterSystemsExtData.WaterVolumeFlowCooling.MinValue)

                AWSPowerControlHeating.inpDeltaTWater.ExtendedRangeMin = False
                AWSPowerControlHeating.inpDeltaTWater.MinValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, AirWaterSystemsExtData.WaterVolumeFlowHeating.MinValue)
                AWSPowerControlHeating.inpDeltaTWater.ExtendedRangeMax = False
                AWSPowerControlHeating.inpDeltaTWater.MaxValue = AirWaterSystemsExtCalculator.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, AirWaterSystemsExtData.WaterVolumeFlowHeating.MaxValue)

                If Not AWSPowerControlCooling.ReCalculate(AirWaterSystemsExtData) Then Return False
                If Not AWSPowerControlHeating.ReCalculate(AirWaterSystemsExtData) Then Return False

        End Select

        ' Warnings depend on the bounds and values just set, so they must be built after the
        ' controls are recalculated and stored before UpdateWarnings reads them back.
        _AWSData.Warnings = GetWarnings()
        UpdateWarnings()

        Return True

    End Function

#Region "Event Handler"
    ''' <summary>
    ''' raises AirWaterSystemsExtInputDataChanged event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EventHandler() Handles AWSPowerControlCooling.AirWaterSystemsExtInputDataChanged, AWSPowerControlCooling.AirWaterSystemsExtInputDataChanged, AWSPowerControlHeating.AirWaterSystemsExtInputDataChanged

        ' Forwards any input change from either power control with this control as sender; no
        ' details are passed on, so listeners must re-read the data object.
        RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)

    End Sub
#End Region

#Region "Localization"
    ''' <summary>
    ''' Sets language for labeling
    ''' </summary>
    Public Sub UpdateLanguage()

        ' Unlike Initialize, this also sets the group captions, but it leaves units and the
        ' humidity label untouched.
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        For Each PowerControlControl In New AirWaterSystemsExtPowerControl() {AWSPowerControlCooling, AWSPowerControlHeating}
            With PowerControlControl
                .gbcPowerData.Text = $"{translatingService.Translate("Input power data")}"
                ' Labeltext Input Power Data 
                .inpTPrimaryAir.LabelID = $"{"t"}\{translatingService.Translate("Pr")}"
                .inpTWaterSupply.LabelID = $"{"t"}\{translatingService.Translate("WS")}"
                .inpVWater.LabelID = $"{"V"}\{translatingService.Translate("W")}"
                ' The reference temperature uses the key "Reference" here, whereas Initialize uses
                ' "R", so its text after a language change can differ from its initial text.
                .inpTReference.LabelID = $"{"t"}\{translatingService.Translate("Reference")}"
                .inpDeltaTWater.LabelID = $"{"Δt"}\{translatingService.Translate("WR")}"

                .gbcResultPowerData.Text = $"{translatingService.Translate("Result power data")}"
                ' Labeltext Result Power Data 
                .resPowerTotal.LabelID = $"{"Q"}\{translatingService.Translate("Ges.")}"
                .resPowerWater.LabelID = $"{"Q"}\{translatingService.Translate("Sec.")}"
                .resDeltaPWater.LabelID = $"{"ΔP"}\{translatingService.Translate("W")}"
                .resDeltaTwater.LabelID = $"{"Δt"}\{translatingService.Translate("WR")}"
                .resVWater.LabelID = $"{"V"}\{translatingService.Translate("W")}"

                ' Dew point visibility is recomputed together with its label so only the cooling
                ' control shows it.
                .resDewPoint.Visible = PowerControlControl Is AWSPowerControlCooling
                If PowerControlControl Is AWSPowerControlCooling Then
                    .resDewPoint.LabelID = $"{"t"}\{translatingService.Translate("Dewpoint")}"
                End If

            End With
        Next
    End Sub
#End Region

#Region "Warning Handling"

    ''' <summary>
    ''' Update a tooltip or a icon by given warning on specific control  
    ''' </summary>
    ''' <param name="target">The entity (inputControl) with validation error</param>
    ''' <param name="warning">The warning for validating control</param>
    ''' <remarks></remarks>
    Friend Sub UpdateWarnings(ByVal target As InputControl, ByVal warning As IAirWaterSystemsExtWarning)

        ' With a warning, the comment icon is shown and the tooltip carries its message. Without
        ' one, only visibility and tooltip text are reset; the image and other tooltip settings
        ' remain from the last warning.
        With target
            If Not warning Is Nothing Then
                .CommentIsVisible = True
                .CommentToolTipTitle = String.Empty
                .CommentToolTip = warning.Message
                .CommentImageAlignment = ContentAlignment.MiddleLeft
                .CommentShowToolTips = True
                .CommentImage = My.Resources.Warning
                .CommentToolTipType = CType(9, ToolTipIconType)
            Else
                .CommentIsVisible = False
                .CommentToolTip = String.Empty
            End If
        End With

    End Sub


    ''' <summary>
    ''' Updates the warning of ''inputControl''
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateWarnings()

        ' Collects every InputControl below this control, on both pages, and matches warnings to
        ' them by comparing the warning Id with the control ID as a string.
        Dim controlsList As List(Of InputControl) = Me.GetChildControlsOfType(Of InputControl)

        ' With no input controls nothing is updated, so earlier warning icons stay as they are.
        If (Not controlsList Is Nothing AndAlso controlsList.Count > 0) Then
            For Each uControl As InputControl In controlsList

                ' SingleOrDefault throws if two warnings carry the same Id; GetWarnings adds at
                ' most one warning per field checked.
                Dim warning As IAirWaterSystemsExtWarning = _AWSData.Warnings.SingleOrDefault(Function(w) w.Id = uControl.ID.ToString)

                If Not IsNothing(warning) Then
                    UpdateWarnings(uControl, warning)
                Else
                    ' Passing Nothing clears any icon left from a previous ReCalculate, so every
                    ' control is visited, not just the ones with warnings.
                    UpdateWarnings(uControl, Nothing) 'to remove a warning
                End If


            Next
        End If
    End Sub


    ''' <summary>
    ''' Creates a list with warnings related to current input data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWarnings() As List(Of IAirWaterSystemsExtWarning)

        ' A new list on each call, so warnings from earlier calculations disappear once their
        ' condition no longer holds.
        Dim result As New List(Of IAirWaterSystemsExtWarning)
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)

        Dim warningMessage As String = String.Empty

        ' Unit conversion follows the user's unit system setting, so values in the messages appear
        ' in the user's units rather than raw °C or K.
        Dim units As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        ' Checked only for operation Cooling, not Both. For example, a cooling supply temperature
        ' of 14 °C against a dew point of 16 °C puts a warning on the water-supply field.
        If _AWSData.Operation = AirWaterSystemsExtActiveData.eOperation.Cooling AndAlso _AWSData.WaterSupplyTemperatureCooling.Value < _AWSData.TDewRoint Then

            warningMessage = String.Format(translationService.Translate("Temp. Water supply less ({0}) then dew point ({1})"), units.DisplayValue(_AWSData.WaterSupplyTemperatureCooling.Value, eUnit.degC), units.DisplayValue(_AWSData.TDewRoint, eUnit.degC))

            AddWarning(warningMessage, AWSPowerControlCooling.inpTWaterSupply.ID.ToString, result)
        End If

        If _AWSData.Operation = AirWaterSystemsExtActiveData.eOperation.Cooling Or _AWSData.Operation = AirWaterSystemsExtActiveData.eOperation.Both Then

            ' The message shows the data object's stored temperature difference, while the range
            ' test below uses the control's current value and bounds set in ReCalculate.
            warningMessage = String.Format(translationService.Translate("Achtung: Der Wert {0} ist außerhalb des zulässigen Bereichs."), units.DisplayValue(_AWSData.DeltaTWaterCooling.Value, eUnit.K))


            ' Select Case True adds at most one warning: for bounds 3 to 7 K a value of 8 K
            ' matches only the second case, and a value inside the range adds none.
            Select Case True
                Case AWSPowerControlCooling.inpDeltaTWater.InternalValue < AWSPowerControlCooling.inpDeltaTWater.MinValue
                    AddWarning(warningMessage, AWSPowerControlCooling.inpDeltaTWater.ID.ToString, result)

                Case AWSPowerControlCooling.inpDeltaTWater.InternalValue > AWSPowerControlCooling.inpDeltaTWater.MaxValue
                    AddWarning(warningMessage, AWSPowerControlCooling.inpDeltaTWater.ID.ToString, result)
            End Select

        End If

        If _AWSData.Operation = AirWaterSystemsExtActiveData.eOperation.Heating Or _AWSData.Operation = AirWaterSystemsExtActiveData.eOperation.Both Then

            ' Heating gets the same range check against the heating control's bounds, run for
            ' operation Heating or Both.
            warningMessage = String.Format(translationService.Translate("Achtung: Der Wert {0} ist außerhalb des zulässigen Bereichs."), units.DisplayValue(_AWSData.DeltaTWaterHeating.Value, eUnit.K))

            Select Case True
                Case AWSPowerControlHeating.inpDeltaTWater.InternalValue < AWSPowerControlHeating.inpDeltaTWater.MinValue
                    AddWarning(warningMessage, AWSPowerControlHeating.inpDeltaTWater.ID.ToString, result)

                Case AWSPowerControlHeating.inpDeltaTWater.InternalValue > AWSPowerControlHeating.inpDeltaTWater.MaxValue
                    AddWarning(warningMessage, AWSPowerControlHeating.inpDeltaTWater.ID.ToString, result)
            End Select

        End If

        Return result

    End Function

    ''' <summary>
    ''' Creates a warning entity an adds it to the warnings list of AWSData
    ''' </summary>
    ''' <param name="warningMessage">Warning message which will be shown in tooltip</param>
    ''' <param name="warningId">The ID of input control which related to warning</param>
    ''' <remarks></remarks>
    Private Sub AddWarning(ByVal warningMessage As String, ByVal warningId As String, ByRef result As List(Of IAirWaterSystemsExtWarning))
        ' The warning Id is the control ID string that UpdateWarnings later matches against each
        ' InputControl; the list passed in is extended in place.
        result.Add(Data.AirWaterSystemsExtWarning.Create(warningMessage, warningId))
    End Sub

#End Region
End Class
End Namespace
