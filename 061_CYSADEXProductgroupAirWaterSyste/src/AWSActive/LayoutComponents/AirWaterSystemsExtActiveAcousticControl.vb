' Shows a unit's total air pressure drop, A-rated sound power level and NC-rated sound power
' level, and writes each value back into the shared data object. The parameterless Initialize sets
' captions and units once. Initialize(data) and Recalculate share one calculator, which is built
' from whichever data object reaches it first and then reused. Recalculate reloads technical data
' only when the nozzle changes, then either computes all three values or blanks them with NaN.
' UpdateData shows the data object's warnings, and UpdateLanguage refreshes the translated
' captions.
Imports Tools.Interchange
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports CommonServiceLocator
Imports DevExpress.Data
Imports DevExpress.XtraEditors

Namespace AWSActive.LayoutComponents
Public Class AirWaterSystemsExtActiveAcousticControl
    Public Event AirWaterSystemsExtInputDataChanged As EventHandler
    Public Event airWaterSystemsExtModeChanged As EventHandler
    ''' <summary>
    ''' Created by whichever of Initialize(data) or Recalculate runs first and kept afterwards, so
    ''' later data arguments do not rebuild it.
    ''' </summary>
    Private calc As AWSExt_DID614_Calculator
    Private _AirWaterSystemsExtData As AirWaterSystemsExtActiveData

    Public Sub Initialize()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        grpAcousticData.Text = translatingService.Translate("Air pressure drop and acoustic data")
        ' The label ID joins the symbol and the translated word with a backslash, for example
        ' "ΔP\Total" when the translation is unchanged.
        resAirPressureDrop.LabelID = $"ΔP\{translatingService.Translate("Total")}"
        resAirPressureDrop.Unit = clsUnits.eUnit.PressureDrop
        resSoundPowerLevel.LabelID = $"L\{"WA"}"
        resSoundPowerLevel.Unit = clsUnits.eUnit.SoundPowerLevel
        resNCRatingSoundPowerLevel.LabelID = $"L\{"NC"}"
        resNCRatingSoundPowerLevel.Unit = clsUnits.eUnit.NCRating
        lblWarningDP.Text = String.Empty
    End Sub

    Public Sub Initialize(AirWaterSystemsExtData As AirWaterSystemsExtActiveData)
        ' Unlike Recalculate, this path computes results without reloading technical data from the
        ' repository.
        _AirWaterSystemsExtData = AirWaterSystemsExtData

        If IsNothing(calc) Then
            calc = New AWSExt_DID614_Calculator(_AirWaterSystemsExtData)
        End If
        Dim dP As Double = calc.CalcAirPressureDrop()
        ' Each result goes both into the data object and into its display field, so both hold the
        ' same values after the call.
        AirWaterSystemsExtData.AirPressureDrop = dP
        resAirPressureDrop.Value = dP
        Dim power As Double = calc.CalcSoundPowerLevel()
        resSoundPowerLevel.Value = power
        AirWaterSystemsExtData.ARatedSoundPowerLevel = power
        Dim ncPower As Double = calc.CalcNCRatingSoundPowerLevel()
        resNCRatingSoundPowerLevel.Value = ncPower
        AirWaterSystemsExtData.NCRatedSoundPowerLevel = ncPower

    End Sub

    Property AirWaterSystemsExtData As AirWaterSystemsExtActiveData
        Get
            Return _AirWaterSystemsExtData
        End Get
        Set(value As AirWaterSystemsExtActiveData)
            _AirWaterSystemsExtData = value
        End Set
    End Property

    Public Sub UpdateData(writeToControl As Boolean)
        ' Warnings are joined one per line into the label; an empty list hides the label and
        ' clears its text.
        If AirWaterSystemsExtData.Warnings.Count > 0 Then
            lblWarningDP.Visible = True
            lblWarningDP.Text = String.Join(Environment.NewLine, AirWaterSystemsExtData.Warnings)
        Else
            lblWarningDP.Visible = False
            lblWarningDP.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' NaN in all three fields stands for "no result"; Recalculate uses it when the technical data
    ''' reload fails.
    ''' </summary>
    Public Sub NoResults()
        resAirPressureDrop.Value = Double.NaN
        resSoundPowerLevel.Value = Double.NaN
        resNCRatingSoundPowerLevel.Value = Double.NaN
    End Sub

    Public Function Recalculate(AirWaterSystemsExtData As AirWaterSystemsExtActiveData) As Boolean
        If IsNothing(calc) Then
            calc = New AWSExt_DID614_Calculator(AirWaterSystemsExtData)
        End If

        ' Starts True so that when the nozzle is unchanged, the calculation runs without a reload.
        Dim lResult = True

        ' Technical data is reloaded only when the nozzle differs from the last one seen, always
        ' for the CooledDown operation. The nozzle is recorded only after a successful reload, so
        ' after a failed reload the next call with the same nozzle tries the reload again.
        If _strRememberNozzle <> AirWaterSystemsExtData.Nozzle Then
            lResult = calc.UpdateTechnicalDataFromRepository(AirWaterSystemsExtActiveData.eOperation.CooledDown)
            If lResult Then
                _strRememberNozzle = AirWaterSystemsExtData.Nozzle
            End If
        End If

        If lResult Then
            Dim dP As Double = calc.CalcAirPressureDrop()
            AirWaterSystemsExtData.AirPressureDrop = dP
            resAirPressureDrop.Value = dP
            Dim Power As Double = calc.CalcSoundPowerLevel()
            resSoundPowerLevel.Value = Power
            AirWaterSystemsExtData.ARatedSoundPowerLevel = Power
            Dim ncPower As Double = calc.CalcNCRatingSoundPowerLevel()
            resNCRatingSoundPowerLevel.Value = ncPower
            AirWaterSystemsExtData.NCRatedSoundPowerLevel = ncPower
        Else
            NoResults()
        End If
        ' False tells the caller that the reload failed and that the displayed values were reset
        ' to NaN.
        Return lResult
    End Function

    ''' <summary>
    ''' Holds the nozzle of the last successful technical data reload and starts as Nothing.
    ''' </summary>
    Private _strRememberNozzle As String

    ''' <summary>
    ''' Only the two translated captions are refreshed, because the other labels are fixed symbols
    ''' set in Initialize.
    ''' </summary>
    Public Sub UpdateLanguage()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        grpAcousticData.Text = translatingService.Translate("Air pressure drop and acoustic data")
        resAirPressureDrop.LabelID = $"ΔP\{translatingService.Translate("Total")}"
    End Sub
End Class
End Namespace
