' Turns one technical-data record of type D into display strings for a selection grid and a result
' table, converting SI values into the user's system of units. The constructor resolves the
' conversion, settings and translation services from the service locator and builds _Units from
' the configured system-of-units shortcut, so the locator must be set up before any instance is
' created. Grid cells go through FormatCellValue, which adds a "<" or ">" range check against the
' Min/Max properties, while result cells go through FormatResultValue; both rely on
' GetRoundedValue and GetValueFormat. The warning properties re-read the grid cell strings and
' gather translated warnings for columns that came out of range. When IsSelectable is False, every
' value passing through FormatCellValue or FormatResultValue becomes the translated not-available
' text.
Option Strict On
Option Explicit On

Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange

Public MustInherit Class BaseTechnicalDataGridPresentation(Of D As IBaseTechnicalData(Of CT), CT)
    Implements IBaseTechnicalDataGridPresentation(Of D, CT)

    Protected _TechnicalData As D
#Region "Services and Units"
    Protected _UnitConversionService As Core.ISystemOfUnitsConversionService
    Protected _SettingsService As Core.Settings.ISettingsService
    Protected _TranslationService As Core.ITranslatingService
    Protected _Units As clsUnits
#End Region
#Region "Interface"
    ''' <summary>
    ''' Range bounds for the grid cells, in the same units as the technical data: the duct velocity
    ''' and pressure drop getters convert them with _Units.Value before comparing, while the sound
    ''' power level bounds are compared as given. They default to 0, so until a caller sets them any
    ''' rounded value above zero shows "&gt;".
    ''' </summary>
    Public Property DuctVelocityMin As Double Implements IBaseTechnicalDataGridPresentation(Of D, CT).DuctVelocityMin
    Public Property DuctVelocityMax As Double Implements IBaseTechnicalDataGridPresentation(Of D, CT).DuctVelocityMax
    Public Property PressureDropMin As Double Implements IBaseTechnicalDataGridPresentation(Of D, CT).PressureDropMin
    Public Property PressureDropMax As Double Implements IBaseTechnicalDataGridPresentation(Of D, CT).PressureDropMax
    Public Property SoundPowerLevelMin As Double Implements IBaseTechnicalDataGridPresentation(Of D, CT).SoundPowerLevelMin
    Public Property SoundPowerLevelMax As Double Implements IBaseTechnicalDataGridPresentation(Of D, CT).SoundPowerLevelMax
    Public Sub New(technicalData As D)
        _TechnicalData = technicalData
        _UnitConversionService = ServiceLocator.Current.GetInstance(Of Core.ISystemOfUnitsConversionService)
        _SettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)
        _TranslationService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        ' _Units is built once here, so its Location and precisions stay fixed for this instance,
        ' whereas the formatting helpers and DuctVelocityResult build a fresh clsUnits from the
        ' settings at call time.
        _Units = New clsUnits(_SettingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
    End Sub
#Region "Selector warning messages"

    ''' <summary>
    ''' Each warning list leaves out its own column and collects warnings for the other columns; the
    ''' order of the add calls sets the order of the messages.
    ''' </summary>
    Public ReadOnly Property VolumeflowWarningMessages As IEnumerable(Of String) Implements IBaseTechnicalDataGridPresentation(Of D, CT).VolumeflowWarningMessages
        Get
            Dim messages As New List(Of String)
            addPressureDropWarningMessages(messages)
            addSoundPowerLevelWarningMessages(messages)
            Return messages
        End Get
    End Property

    Public ReadOnly Property DuctVelocityWarningMessages As IEnumerable(Of String) Implements IBaseTechnicalDataGridPresentation(Of D, CT).DuctVelocityWarningMessages
        Get
            Dim messages As New List(Of String)
            addPressureDropWarningMessages(messages)
            addSoundPowerLevelWarningMessages(messages)
            Return messages
        End Get
    End Property

    Public ReadOnly Property PressureDropWarningMessages As IEnumerable(Of String) Implements IBaseTechnicalDataGridPresentation(Of D, CT).PressureDropWarningMessages
        Get
            Dim messages As New List(Of String)
            addSoundPowerLevelWarningMessages(messages)
            addDuctVelocityWarningMessages(messages)
            Return messages
        End Get
    End Property

    Public ReadOnly Property SoundPowerLevelWarningMessages As IEnumerable(Of String) Implements IBaseTechnicalDataGridPresentation(Of D, CT).SoundPowerLevelWarningMessages
        Get
            Dim messages As New List(Of String)
            addPressureDropWarningMessages(messages)
            addDuctVelocityWarningMessages(messages)
            Return messages
        End Get
    End Property

    ''' <summary>
    ''' Weight has no range of its own, so its list gathers the pressure drop, sound power level and
    ''' duct velocity warnings, in that order.
    ''' </summary>
    Public ReadOnly Property WeightWarningMessages As IEnumerable(Of String) Implements IBaseTechnicalDataGridPresentation(Of D, CT).WeightWarningMessages
        Get
            Dim messages As New List(Of String)
            addPressureDropWarningMessages(messages)
            addSoundPowerLevelWarningMessages(messages)
            addDuctVelocityWarningMessages(messages)
            Return messages
        End Get
    End Property
#End Region
    Public ReadOnly Property Width As Integer Implements IBaseTechnicalDataGridPresentation(Of D, CT).Width
        Get
            Return _TechnicalData.Width
        End Get
    End Property
    Public ReadOnly Property Height As Integer Implements IBaseTechnicalDataGridPresentation(Of D, CT).Height
        Get
            Return _TechnicalData.Height
        End Get
    End Property
    Public ReadOnly Property Volumeflow As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).Volumeflow
        Get
            ' No range check here: the displayed number is the service-converted volume flow,
            ' rounded and formatted with 0 decimals, so 1234.6 in UI units shows "1235".
            Dim volumeflowUI As Double = _UnitConversionService.ConvertFromSItoUI(_TechnicalData.Volumeflow, clsUnits.eUnit.VOLUMEFLOW)
            Return FormatResultValue(_Units.Value(_TechnicalData.Volumeflow, clsUnits.eUnit.VOLUMEFLOW), clsUnits.eUnit.VOLUMEFLOW, precision:=0, convertedValue:=volumeflowUI)
        End Get
    End Property
    Public ReadOnly Property DuctVelocity As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).DuctVelocity
        Get
            ' The bounds are converted with the same DUCTVELOCITY unit as the value so the
            ' comparison happens in matching units; formatting then uses the VELOCITY unit type
            ' with the duct velocity precision.
            Dim ductVelocityMinUI As Double = _Units.Value(DuctVelocityMin, clsUnits.eUnit.DUCTVELOCITY)
            Dim ductVelocityMaxUI As Double = _Units.Value(DuctVelocityMax, clsUnits.eUnit.DUCTVELOCITY)
            Return FormatCellValue(_Units.Value(_TechnicalData.DuctVelocity, clsUnits.eUnit.DUCTVELOCITY), ductVelocityMinUI, ductVelocityMaxUI, clsUnits.eUnit.VELOCITY, precision:=_Units.Precision(clsUnits.eUnit.DUCTVELOCITY_PRECISION))
        End Get
    End Property
    Public ReadOnly Property PressureDrop As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).PressureDrop
        Get
            ' The threshold is 0.02 when the units' Location is "US" and 5 otherwise; a rounded
            ' value at or below it shows "< 0.02" or "< 5" instead of the number.
            Dim threshhold As Double = If(_Units.Location = "US", 0.02, 5)
            Dim pressureDropMinUI As Double = _Units.Value(PressureDropMin, clsUnits.eUnit.PRESSURE)
            Dim pressureDropMaxUI As Double = _Units.Value(PressureDropMax, clsUnits.eUnit.PRESSURE)
            Return FormatCellValue(_Units.Value(_TechnicalData.PressureDrop, clsUnits.eUnit.PRESSURE), pressureDropMinUI, pressureDropMaxUI, clsUnits.eUnit.PRESSURE, threshhold:=threshhold)
        End Get
    End Property
    Public ReadOnly Property SoundPowerLevel As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).SoundPowerLevel
        Get
            ' Unlike the other cells, the min and max are passed without conversion, and a rounded
            ' level at or below 15 shows "< 15".
            Return FormatCellValue(_Units.Value(_TechnicalData.SoundPowerLevel, clsUnits.eUnit.SOUNDPRESSURE_LEVEL), SoundPowerLevelMin, SoundPowerLevelMax, clsUnits.eUnit.SOUNDPRESSURE_LEVEL, threshhold:=15)
        End Get
    End Property
    Public ReadOnly Property Weight As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).Weight
        Get
            ' Weight takes its precision from the system of units and, like volume flow, gets no
            ' range check.
            Dim precision As Integer = _Units.Precision(clsUnits.eUnit.WEIGHT)
            Return FormatResultValue(_Units.Value(_TechnicalData.Weight, clsUnits.eUnit.WEIGHT), clsUnits.eUnit.WEIGHT, precision:=precision)
        End Get
    End Property
    Public ReadOnly Property EmptyColumnHeader As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).EmptyColumnHeader
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Overridden to False by the empty presentation below; FormatCellValue and FormatResultValue
    ''' check it before anything else.
    ''' </summary>
    Public Overridable ReadOnly Property IsSelectable As Boolean Implements IBaseTechnicalDataGridPresentation(Of D, CT).IsSelectable
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property TechnicalData As D Implements IBaseTechnicalDataGridPresentation(Of D, CT).TechnicalData
        Get
            Return _TechnicalData
        End Get
    End Property
#End Region
#Region "Result Table"
    Public ReadOnly Property VolumeflowResult As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).VolumeflowResult
        Get
            ' Result cells skip the range check; the SI value goes in together with its
            ' service-converted form, and the converted form is what gets rounded, compared and
            ' printed.
            Dim volumeflowUI As Double = _UnitConversionService.ConvertFromSItoUI(_TechnicalData.Volumeflow, clsUnits.eUnit.VOLUMEFLOW)
            Return FormatResultValue(_TechnicalData.Volumeflow, clsUnits.eUnit.VOLUMEFLOW, precision:=0, convertedValue:=volumeflowUI)
        End Get
    End Property
    Public ReadOnly Property DuctVelocityResult As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).DuctVelocityResult
        Get
            Dim ductVelocityUI As Double = _UnitConversionService.ConvertFromSItoUI(_TechnicalData.DuctVelocity, clsUnits.eUnit.VELOCITY)
            ' A new clsUnits reads the settings at call time to get the duct velocity precision,
            ' instead of using _Units from construction.
            Dim units As New clsUnits(_SettingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            Return FormatResultValue(_TechnicalData.DuctVelocity, clsUnits.eUnit.VELOCITY, precision:=units.Precision(clsUnits.eUnit.DUCTVELOCITY_PRECISION), convertedValue:=ductVelocityUI)
        End Get
    End Property
    Public ReadOnly Property PressureDropResult As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).PressureDropResult
        Get
            Dim threshhold As Double = If(_Units.Location = "US", 0.02, 5)
            Dim pressureDropUI As Double = _UnitConversionService.ConvertFromSItoUI(_TechnicalData.PressureDrop, clsUnits.eUnit.PRESSURE)
            Return FormatResultValue(_TechnicalData.PressureDrop, clsUnits.eUnit.PRESSURE, threshhold:=threshhold, convertedValue:=pressureDropUI)
        End Get
    End Property

    Public ReadOnly Property SoundPowerLevelResult As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).SoundPowerLevelResult
        Get
            ' The level is rounded to a whole number first; no converted value is passed, so this
            ' rounded value is what gets compared with 15 and formatted at the system precision.
            Return FormatResultValue(Math.Round(_TechnicalData.SoundPowerLevel, 0), clsUnits.eUnit.SOUNDPRESSURE_LEVEL, threshhold:=15)
        End Get
    End Property

    Public ReadOnly Property WeightResult As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).WeightResult
        Get
            Dim weightResultValue As String
            Dim weightUI As Double = _UnitConversionService.ConvertFromSItoUI(_TechnicalData.Weight, clsUnits.eUnit.WEIGHT)
            Dim precision As Integer = _Units.Precision(clsUnits.eUnit.WEIGHT)
            ' A split unit is shown as two equal halves: a converted weight of 50 with precision 1
            ' gives "2 x 25.0".
            If _TechnicalData.Splitting = SplitDirection.None Then
                weightResultValue = FormatResultValue(_TechnicalData.Weight,
                                                  clsUnits.eUnit.WEIGHT,
                                                  precision:=precision,
                                                  convertedValue:=weightUI)
            Else
                weightResultValue = String.Format("2 x {0}",
                                                  FormatResultValue(_TechnicalData.Weight / 2,
                                                                    clsUnits.eUnit.WEIGHT,
                                                                    precision:=precision,
                                                                    convertedValue:=weightUI / 2))
            End If
            Return weightResultValue
        End Get
    End Property

    Public ReadOnly Property SplittingResult As String Implements IBaseTechnicalDataGridPresentation(Of D, CT).SplittingResult
        Get
            ' Width maps to the B dimension and Height to the H dimension; any other split
            ' direction leaves the cell empty.
            Select Case _TechnicalData.Splitting
                Case SplitDirection.Width
                    Return _TranslationService.Translate("Subdivided on B dimension")
                Case SplitDirection.Height
                    Return _TranslationService.Translate("Subdivided on H dimension")
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property
#End Region
#Region "Formatting"
    ''' <param name="precision">If null, the precision defined by <paramref name="unitType"/> in the system of units is selected</param>
    Protected Function FormatCellValue(value As Double, minValue As Double, maxValue As Double,
                                       unitType As clsUnits.eUnit, Optional threshhold As Double? = Nothing,
                                       Optional precision As Integer? = Nothing, Optional convertedValue As Double = Double.NaN) As String
        ' The range check uses the rounded value, so with max 10 and precision 1 a value of 10.04
        ' rounds to 10.0 and is still shown as a number, not ">".
        Dim roundedValue As Double = GetRoundedValue(value, unitType, precision)
        If Not IsSelectable Then
            Return _TranslationService.Translate("notAvailableShort")
        ElseIf roundedValue > maxValue Then
            Return ">"
        ElseIf roundedValue < minValue Then
            Return "<"
        Else
            ' The unrounded value is passed on; FormatResultValue does its own rounding and
            ' format-string rounding.
            Return FormatResultValue(value, unitType, threshhold, precision, convertedValue:=convertedValue)
        End If
    End Function

    ''' <param name="precision">If null, the precision defined by <paramref name="unitType"/> in the system of units is selected</param>
    Protected Function FormatResultValue(value As Double, unitType As clsUnits.eUnit, Optional threshhold As Double? = Nothing,
                                         Optional precision As Integer? = Nothing, Optional convertedValue As Double = Double.NaN) As String
        ' NaN marks that no converted value was given, so the plain value is used for rounding,
        ' the threshold test and the output.
        If Double.IsNaN(convertedValue) Then convertedValue = value
        Dim roundedValue As Double = GetRoundedValue(convertedValue, unitType, precision)
        If Not IsSelectable Then
            Return _TranslationService.Translate("notAvailableShort")
        ElseIf threshhold.HasValue AndAlso roundedValue.IsLowerOrEqual(threshhold.Value, 3) Then
            Return "< " & If(threshhold.HasValue, CStr(threshhold.Value), Nothing)
        Else
            ' The unrounded converted value is printed, and the custom format rounds it: precision
            ' 2 gives "{0:0.00}", so 3.14159 prints "3.14".
            Return String.Format(GetValueFormat(unitType, precision), convertedValue)
        End If
    End Function

    ''' <param name="precision">If null, the precision defined by <paramref name="unitType"/> in the system of units is selected</param>
    Protected Function GetRoundedValue(value As Double, unitType As clsUnits.eUnit, Optional precision As Integer? = Nothing) As Double
        ' Negative values are clamped to zero, so against a positive minimum they show "<" rather
        ' than a negative number.
        If value < 0.0 Then value = 0
        If Not precision.HasValue Then
            ' With no precision given, the precision for this unit type comes from a fresh
            ' clsUnits built from the current settings.
            Dim clsUnits As New Tools.Interchange.clsUnits(_SettingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            precision = clsUnits.Precision(unitType)
        End If
        ' AwayFromZero makes a midpoint round up in magnitude: 2.5 at precision 0 gives 3, not the
        ' banker's 2.
        Return Math.Round(value, precision.Value, MidpointRounding.AwayFromZero)
    End Function

    ''' <param name="precision">If null, the precision defined by <paramref name="unitType"/> in the system of units is selected</param>
    Protected Function GetValueFormat(unitType As clsUnits.eUnit, Optional precision As Integer? = Nothing) As String
        If Not precision.HasValue Then
            Dim units = New clsUnits(_SettingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            precision = units.Precision(unitType)
        End If
        ' Precision 0 gives a whole-number format; any other precision n gives "0." followed by n
        ' zeros, e.g. 3 gives "{0:0.000}".
        If precision = 0 Then
            Return "{0:0}"
        Else
            Return "{0:0." & New String("0"c, precision.Value) & "}"
        End If
    End Function
#End Region
#Region "Warn messages"
    Private Sub addPressureDropWarningMessages(messages As List(Of String))
        ' The condition reads the PressureDrop getter again, so it follows the current bounds and
        ' IsSelectable; the value in the message is converted with _Units.Value and formatted at
        ' the system precision for pressure. The two checks cannot both match.
        Dim pressureDropValue As Double = _Units.Value(_TechnicalData.PressureDrop, clsUnits.eUnit.PRESSURE)
        If PressureDrop = "<" Then
            messages.Add(_TranslationService.TranslateFormat("JalousiePressureDropLowWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.PRESSURE), pressureDropValue)))
        End If
        If PressureDrop = ">" Then
            messages.Add(_TranslationService.TranslateFormat("JalousiePressureDropHighWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.PRESSURE), pressureDropValue)))
        End If
    End Sub

    Private Sub addSoundPowerLevelWarningMessages(messages As List(Of String))
        Dim soundPowerLevelValue As Double = _Units.Value(_TechnicalData.SoundPowerLevel, clsUnits.eUnit.SOUNDPRESSURE_LEVEL)
        If SoundPowerLevel = "<" Then
            messages.Add(_TranslationService.TranslateFormat("JalousieSoundPowerLevelLowWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.SOUNDPRESSURE_LEVEL), soundPowerLevelValue)))
        End If
        If SoundPowerLevel = ">" Then
            messages.Add(_TranslationService.TranslateFormat("JalousieSoundPowerLevelHighWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.SOUNDPRESSURE_LEVEL), soundPowerLevelValue)))
        End If
    End Sub

    ''' <summary>
    ''' Overridable, unlike the other two warning helpers; the velocity in the message is converted
    ''' with the DUCTVELOCITY unit but formatted with the VELOCITY precision.
    ''' </summary>
    Protected Overridable Sub addDuctVelocityWarningMessages(messages As List(Of String))
        Dim ductVelocityValue As Double = _Units.Value(_TechnicalData.DuctVelocity, clsUnits.eUnit.DUCTVELOCITY)
        If DuctVelocity = "<" Then
            messages.Add(_TranslationService.TranslateFormat("JalousieDuctVelocityLowWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.VELOCITY), ductVelocityValue)))
        End If
        If DuctVelocity = ">" Then
            messages.Add(_TranslationService.TranslateFormat("JalousieDuctVelocityHighWarning", False, String.Format(GetValueFormat(clsUnits.eUnit.VELOCITY), ductVelocityValue)))
        End If
    End Sub
#End Region
End Class

''' <summary>
''' Presentation for an empty weather grid: with IsSelectable False, the grid and result values show
''' the translated not-available text, while Width, Height and SplittingResult still come from the
''' data.
''' </summary>
Public Class WeatherGridTechnicalDataEmptyGridPresentation
    Inherits BaseTechnicalDataGridPresentation(Of IWeatherGridTechnicalData, ConstructionType)
    Implements IWeatherGridTechnicalDataGridPresentation
    Public Sub New(technicalData As IWeatherGridTechnicalData)
        MyBase.New(technicalData)
    End Sub
    Public Overrides ReadOnly Property IsSelectable As Boolean
        Get
            Return False
        End Get
    End Property
End Class
