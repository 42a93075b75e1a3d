' Formats fire-damper technical data as display text for one presentation column and collects the
' warning messages shown for that column. The constructor runs Init, which takes the validation
' parameters and resolves the translation, settings and unit services from the service locator.
' Init also builds a clsUnits from the configured unit system, so every later method depends on it
' having run. GetUnvalidatedValue converts and formats one quantity, and getValueWithinLimits
' replaces that text with "<" or ">" when the raw value leaves the Min/Max limits.
' GetWarningsMessages picks a builder per column that gathers limit messages for the other
' quantities, then adds upstream-velocity star messages whose thresholds depend on the series and
' the actuator flags.
Option Strict On
Imports System.Collections.Generic
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange

Public Class DamperPresentationValidator
    Implements IFireDamperPresentationValidator

#Region "Fields"

    ''' <summary>
    ''' Holds the Min/Max limits and spring-return actuator flags that every limit and star check
    ''' reads; it is assigned only in Init.
    ''' </summary>
    Protected _ValidationParameters As IValidationParameters = Nothing
    Protected _TranslationService As ITranslatingService = Nothing
    Protected _SettingsService As ISettingsService = Nothing
    ''' <summary>
    ''' Converts base values into the configured system of units and formats them; it also supplies
    ''' the unit label used in the star messages.
    ''' </summary>
    Protected _Metric As clsUnits
    Protected _UnitConversionService As ISystemOfUnitsConversionService

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Being private, this leaves callers without a way to build an instance with no validation
    ''' parameters, which would leave every field Nothing.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(validationParameters As IValidationParameters)
        Init(validationParameters)
    End Sub

#End Region 'Constructor

#Region "init"

    ''' <summary>
    ''' Services and the unit system are read when Init runs, so _Metric reflects the unit setting
    ''' of that moment; calling Init again replaces every field.
    ''' </summary>
    Public Sub Init(validationParameters As IValidationParameters) Implements IFireDamperPresentationValidator.Init
        _ValidationParameters = validationParameters
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        _SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()


        _Metric = New clsUnits(_SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        _UnitConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
    End Sub

#End Region 'init

#Region "get value"

    ''' <summary>
    ''' The base class has no validated form and returns an empty string; derived classes override
    ''' this to apply their own markers.
    ''' </summary>
    Public Overridable Function GetValidatedValue(technicalData As IFireDamperTechnicalData, presentationType As PresentationType) As String Implements IFireDamperPresentationValidator.GetValidatedValue
        Return String.Empty
    End Function

    Public Function GetUnvalidatedValue(technicalData As IFireDamperTechnicalData, presentationType As PresentationType) As String Implements IFireDamperPresentationValidator.GetUnvalidatedValue
        Dim presValue = String.Empty
        ' An Empty context yields an empty cell and NotAvailable yields the translated short text,
        ' both before any unit conversion takes place.
        If technicalData.Context = TechnicalContext.Empty Then Return String.Empty
        If technicalData.Context = TechnicalContext.NotAvailable Then Return _TranslationService.Translate("notAvailableShort")

        ' Each case converts the base value into the configured units with Value, then formats it
        ' with DisplayValuefactor1; a presentation type not listed leaves the result empty.
        Select Case presentationType
            Case PresentationType.UpstreamVelocity
                presValue = _Metric.DisplayValuefactor1(_Metric.Value(technicalData.UpStreamVelocity, clsUnits.eUnit.ivelocityFireDamper), clsUnits.eUnit.ivelocityFireDamper)
            Case PresentationType.EffectiveFreeProfile
                presValue = _Metric.DisplayValuefactor1(_Metric.Value(technicalData.EffectiveFreeCrossSection, clsUnits.eUnit.iEffectiveFreeArea), clsUnits.eUnit.iEffectiveFreeArea)
            Case PresentationType.PressureDrop
                presValue = _Metric.DisplayValuefactor1(_Metric.Value(technicalData.PressureDrop, clsUnits.eUnit.pressureDrop), clsUnits.eUnit.pressureDrop)
            Case PresentationType.SoundPowerLevel
                ' A negative sound power level is shown as 0 and skips conversion; for example -3
                ' displays as the formatted 0, while 45 is converted first.
                Dim value = If(technicalData.SoundPowerLevel < 0, 0, _Metric.Value(technicalData.SoundPowerLevel, clsUnits.eUnit.iSoundPowerlevel))
                presValue = _Metric.DisplayValuefactor1(value, clsUnits.eUnit.iSoundPowerlevel)
            Case PresentationType.VolumeFlow
                presValue = _Metric.DisplayValuefactor1(_Metric.Value(technicalData.Volumeflow, clsUnits.eUnit.iVolumeFlow), clsUnits.eUnit.iVolumeFlow)
            Case PresentationType.Weight
                presValue = _Metric.DisplayValuefactor1(_Metric.Value(technicalData.Weight, clsUnits.eUnit.iWeight), clsUnits.eUnit.iWeight)
        End Select

        Return presValue
    End Function


#End Region 'get value

#Region "warnings"


    Public Function GetWarningsMessages(technicalData As IFireDamperTechnicalData,
                                        presentationType As PresentationType) As IEnumerable(Of String) Implements IFireDamperPresentationValidator.GetWarningsMessages
        ' This Static list is created once per instance and returned empty on every NotAvailable
        ' call, so no warnings appear for unavailable data.
        Static warningMessages As IEnumerable(Of String) = New List(Of String)
        Dim warningMessageResult As IEnumerable(Of String) = Nothing

        ' An Empty context is not filtered here, so its values still go through every limit and
        ' star check below.
        If technicalData.Context = TechnicalContext.NotAvailable Then Return warningMessages

        ' Each column gets a fresh list built in a fixed order: pressure drop, sound power level,
        ' upstream velocity, then star messages. Each builder leaves out the check for the
        ' quantity its own column shows.
        Select Case presentationType
            Case PresentationType.EffectiveFreeProfile
                warningMessageResult = getEffectiveFreeProfileWarningMessages(technicalData)
            Case PresentationType.Weight
                warningMessageResult = getWeightWarningMessages(technicalData)
            Case PresentationType.PressureDrop
                warningMessageResult = getPressureDropWarningMessages(technicalData)
            Case PresentationType.SoundPowerLevel
                warningMessageResult = getSoundPowerLevelWarningMessages(technicalData)
            Case PresentationType.VolumeFlow
                warningMessageResult = getVolumeFlowWarningMessages(technicalData)
            Case PresentationType.UpstreamVelocity
                warningMessageResult = getUpstreamVelocityWarningMessages(technicalData)
        End Select

        ' A presentation type outside the cases leaves this Nothing rather than an empty list, so
        ' callers must handle Nothing.
        Return warningMessageResult
    End Function

#Region "get star value"
    ''' <summary>
    ''' Returns "*" when the velocity exceeds the series threshold and otherwise returns the
    ''' passed-in text unchanged. FK-EU at 11 returns "", FKS-EU at 11 returns "*", and any unlisted
    ''' series never returns a star.
    ''' </summary>
    Protected Function getStarPresentationValueWithActuator(technicalData As IFireDamperTechnicalData, Optional value As String = "") As String
        Select Case technicalData.Serie
            Case "FK-EU", "FKR-EU", "FK-EU-Airtransfer"
                If (technicalData.UpStreamVelocity > 12) Then value = "*"
            Case "FKS-EU", "FKRS-EU"
                If (technicalData.UpStreamVelocity > 10) Then value = "*"

        End Select
        Return value
    End Function

    ''' <summary>
    ''' Uses the fixed threshold 10 for every series, so 10 itself gives no star and 10.1 does.
    ''' </summary>
    Protected Function getStarPresentationValueWithActuatorOfTypeSchichek(technicalData As IFireDamperTechnicalData, Optional value As String = "") As String
        If (technicalData.UpStreamVelocity > 10) Then value = "*"
        Return value
    End Function

    ''' <summary>
    ''' Uses the fixed threshold 8 for every series; as elsewhere, the comparison is strict.
    ''' </summary>
    Protected Function getStarPresentationValueWithoutActuator(technicalData As IFireDamperTechnicalData, Optional value As String = "") As String
        If (technicalData.UpStreamVelocity > 8) Then value = "*"
        Return value
    End Function
#End Region 'get star value

#Region "exceedance of limit"

    ''' <summary>
    ''' cellValue is the raw base-unit value, while actualCellValue is the already formatted text.
    ''' With Min 2 and Max 8, a value of 1 gives "&lt;", 9 gives "&gt;", and 2 or 8 keep the text.
    ''' The Min test comes first, so "&lt;" wins if both tests hold.
    ''' </summary>
    Protected Function getExceedanceOfLimitValue(boundaryValueMin As Double,
                                                 boundaryValueMax As Double,
                                                 cellValue As Double,
                                                 actualCellValue As String) As String
        Dim ValueWithExceedanceOfLimit = actualCellValue

        If isUndercutOfBoundaryValue(boundaryValueMin, cellValue) Then
            ValueWithExceedanceOfLimit = "<"
        ElseIf isOverstepOfBoundaryValue(boundaryValueMax, cellValue) Then
            ValueWithExceedanceOfLimit = ">"
        End If

        Return ValueWithExceedanceOfLimit
    End Function

    ''' <summary>
    ''' The shown value, or "&lt;" / "&gt;" where the pressure drop, the sound power level or the
    ''' upstream velocity lies outside the limits of the validation parameters.
    ''' </summary>
    Protected Function getValueWithinLimits(technicalData As IFireDamperTechnicalData, presentationType As PresentationType) As String
        Dim value = GetUnvalidatedValue(technicalData, presentationType)
        ' Limit markers apply only in the Standard context; every other context returns the text
        ' from GetUnvalidatedValue.
        If technicalData.Context <> TechnicalContext.Standard Then Return value
        Select Case presentationType
            Case PresentationType.PressureDrop
                Return getExceedanceOfLimitValue(_ValidationParameters.PressureDropMin, _ValidationParameters.PressureDropMax, technicalData.PressureDrop, value)
            Case PresentationType.SoundPowerLevel
                ' The value is clamped at 0 to match the display in GetUnvalidatedValue, so a
                ' negative level is judged as 0 against SoundPowerMin.
                Return getExceedanceOfLimitValue(_ValidationParameters.SoundPowerMin, _ValidationParameters.SoundPowerMax, System.Math.Max(technicalData.SoundPowerLevel, 0), value)
            Case PresentationType.UpstreamVelocity
                Return getExceedanceOfLimitValue(_ValidationParameters.UpstreamVelocityMin, _ValidationParameters.UpstreamVelocityMax, technicalData.UpStreamVelocity, value)
        End Select
        Return value
    End Function

    ''' <summary>
    ''' The strict comparison means a value equal to the minimum counts as within the limits.
    ''' </summary>
    Private Function isUndercutOfBoundaryValue(boundaryValueMin As Double, cellValue As Double) As Boolean
        Return boundaryValueMin > cellValue
    End Function

    ''' <summary>
    ''' The strict comparison means a value equal to the maximum counts as within the limits.
    ''' </summary>
    Private Function isOverstepOfBoundaryValue(boundaryValueMax As Double, cellValue As Double) As Boolean
        Return boundaryValueMax < cellValue
    End Function

#End Region 'exceedance of limit

#Region "get warning messages"

    ''' <summary>
    ''' Runs all three limit checks plus the star messages, because this column displays none of
    ''' those quantities.
    ''' </summary>
    Private Function getEffectiveFreeProfileWarningMessages(technicalData As IFireDamperTechnicalData) As IEnumerable(Of String)
        Dim messages As New List(Of String)
        addPressureDropWarningMessages(technicalData, messages)
        addSoundPowerLevelWarningMessages(technicalData, messages)
        addUpstreamVelocityWarningMessages(technicalData, messages)
        addUpstreamVelocityStarMessages(technicalData, messages)
        Return messages
    End Function

    ''' <summary>
    ''' Runs every check except pressure drop.
    ''' </summary>
    Private Function getPressureDropWarningMessages(technicalData As IFireDamperTechnicalData) As IEnumerable(Of String)
        Dim messages As New List(Of String)
        addSoundPowerLevelWarningMessages(technicalData, messages)
        addUpstreamVelocityWarningMessages(technicalData, messages)
        addUpstreamVelocityStarMessages(technicalData, messages)
        Return messages
    End Function

    ''' <summary>
    ''' Runs every check except sound power level.
    ''' </summary>
    Private Function getSoundPowerLevelWarningMessages(technicalData As IFireDamperTechnicalData) As IEnumerable(Of String)
        Dim messages As New List(Of String)
        addPressureDropWarningMessages(technicalData, messages)
        addUpstreamVelocityWarningMessages(technicalData, messages)
        addUpstreamVelocityStarMessages(technicalData, messages)
        Return messages
    End Function

    ''' <summary>
    ''' Runs the star messages but not the upstream-velocity Min/Max check.
    ''' </summary>
    Private Function getUpstreamVelocityWarningMessages(technicalData As IFireDamperTechnicalData) As IEnumerable(Of String)
        Dim messages As New List(Of String)
        addPressureDropWarningMessages(technicalData, messages)
        addSoundPowerLevelWarningMessages(technicalData, messages)
        addUpstreamVelocityStarMessages(technicalData, messages)
        Return messages
    End Function

    ''' <summary>
    ''' Runs all three limit checks plus the star messages, the same as the weight column.
    ''' </summary>
    Private Function getVolumeFlowWarningMessages(technicalData As IFireDamperTechnicalData) As IEnumerable(Of String)
        Dim messages As New List(Of String)
        addPressureDropWarningMessages(technicalData, messages)
        addSoundPowerLevelWarningMessages(technicalData, messages)
        addUpstreamVelocityWarningMessages(technicalData, messages)
        addUpstreamVelocityStarMessages(technicalData, messages)
        Return messages
    End Function

    Private Function getWeightWarningMessages(technicalData As IFireDamperTechnicalData) As IEnumerable(Of String)
        Dim messages As New List(Of String)
        addPressureDropWarningMessages(technicalData, messages)
        addSoundPowerLevelWarningMessages(technicalData, messages)
        addUpstreamVelocityWarningMessages(technicalData, messages)
        addUpstreamVelocityStarMessages(technicalData, messages)
        Return messages
    End Function

    ''' <summary>
    ''' The high and low tests are independent, so at most one message is added when Min ≤ Max. The
    ''' value is shown in the configured pressure unit.
    ''' </summary>
    Private Sub addPressureDropWarningMessages(technicalData As IFireDamperTechnicalData, messages As List(Of String))
        If isOverstepOfBoundaryValue(_ValidationParameters.PressureDropMax, technicalData.PressureDrop) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperPressureDropHighWarning", False, _Metric.DisplayValue(technicalData.PressureDrop, clsUnits.eUnit.pressureDrop)))
        End If
        If isUndercutOfBoundaryValue(_ValidationParameters.PressureDropMin, technicalData.PressureDrop) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperPressureDropLowWarning", False, _Metric.DisplayValue(technicalData.PressureDrop, clsUnits.eUnit.pressureDrop)))
        End If
    End Sub

    Private Sub addSoundPowerLevelWarningMessages(technicalData As IFireDamperTechnicalData, messages As List(Of String))
        ' Clamping means a negative level with SoundPowerMin 10 produces the low warning with 0 as
        ' its displayed value.
        Dim soundPowerLevel = If(technicalData.SoundPowerLevel < 0, 0, technicalData.SoundPowerLevel)
        If (isOverstepOfBoundaryValue(_ValidationParameters.SoundPowerMax, soundPowerLevel)) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperSoundPowerLevelHighWarning", False, _Metric.DisplayValue(soundPowerLevel, clsUnits.eUnit.iSoundPowerlevel)))
        End If
        If (isUndercutOfBoundaryValue(_ValidationParameters.SoundPowerMin, soundPowerLevel)) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperSoundPowerLevelLowWarning", False, _Metric.DisplayValue(soundPowerLevel, clsUnits.eUnit.iSoundPowerlevel)))
        End If
    End Sub

    ''' <summary>
    ''' Uses the same independent high and low tests as pressure drop, with the velocity formatted
    ''' in the fire-damper velocity unit.
    ''' </summary>
    Private Sub addUpstreamVelocityWarningMessages(technicalData As IFireDamperTechnicalData, messages As List(Of String))
        If isOverstepOfBoundaryValue(_ValidationParameters.UpstreamVelocityMax, technicalData.UpStreamVelocity) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityHighWarning", False, _Metric.DisplayValue(technicalData.UpStreamVelocity, clsUnits.eUnit.ivelocityFireDamper)))
        End If
        If isUndercutOfBoundaryValue(_ValidationParameters.UpstreamVelocityMin, technicalData.UpStreamVelocity) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityLowWarning", False, _Metric.DisplayValue(technicalData.UpStreamVelocity, clsUnits.eUnit.ivelocityFireDamper)))
        End If
    End Sub

    ''' <summary>
    ''' ValueMaxWithStar stays 0 for an unlisted series. That value never reaches a message, because
    ''' getStarPresentationValueWithActuator returns no star for such a series.
    ''' </summary>
    Protected Overridable Sub addUpstreamVelocityStarMessages(technicalData As IFireDamperTechnicalData, messages As List(Of String))
        Dim ValueMaxWithStar As Integer

        Select Case (technicalData.Serie)
            Case "FK-EU", "FKR-EU", "FK-EU-Airtransfer"
                ValueMaxWithStar = 12
            Case "FKS-EU", "FKRS-EU"
                ValueMaxWithStar = 10
        End Select

#Disable Warning BC42016 ' Implizite Konvertierung von "Double" in "Integer".
        ' The Schischek flag takes precedence: above 10 it adds only the max-10 message, and the
        ' generic spring-return branch is skipped even when that flag is also set.
        If _ValidationParameters.HasSpringReturnActuatorSchischek AndAlso
           getStarPresentationValueWithActuatorOfTypeSchichek(technicalData).Equals("*") AndAlso
           isUpstreamVelocityInBounds(technicalData) Then
            messages.Add(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax10WithSpringReturnActuatorWarning", False, _Metric.DisplayValue(10, clsUnits.eUnit.ivelocityFireDamper), _Metric.Unit(clsUnits.eUnit.ivelocityFireDamper)))
        ElseIf _ValidationParameters.HasSpringReturnActuator AndAlso
               getStarPresentationValueWithActuator(technicalData).Equals("*") AndAlso
               isUpstreamVelocityInBounds(technicalData) Then
            ' The formatted limit comes from ValueMaxWithStar, so FKS-EU at 11 with a
            ' spring-return actuator gets this message showing 10, while FK-EU shows 12.
            messages.Add(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax12WithSpringReturnActuatorWarning", False, _Metric.DisplayValue(ValueMaxWithStar, clsUnits.eUnit.ivelocityFireDamper), _Metric.Unit(clsUnits.eUnit.ivelocityFireDamper)))
        End If

        ' This is a separate If, so with the Schischek flag set and HasSpringReturnActuator clear,
        ' a velocity above 10 adds both the max-10 message and this max-8 one.
        If Not _ValidationParameters.HasSpringReturnActuator AndAlso
           getStarPresentationValueWithoutActuator(technicalData).Equals("*") AndAlso
           isUpstreamVelocityInBounds(technicalData) Then

            messages.Add(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax8WithoutSpringReturnActuatorWarning", False, _Metric.DisplayValue(8, clsUnits.eUnit.ivelocityFireDamper), _Metric.Unit(clsUnits.eUnit.ivelocityFireDamper)))
        End If
    End Sub

    ''' <summary>
    ''' Acts as the last gate for every star message. With FK-EU and UpstreamVelocityMax 10, a
    ''' velocity of 11 fails both sides, so the star message is suppressed and only the high warning
    ''' appears; 13 passes because 13 &gt; 12.
    ''' </summary>
    Protected Function isUpstreamVelocityInBounds(technicalData As IFireDamperTechnicalData) As Boolean
        Dim NotificationOnDimension As Integer

        Select Case (technicalData.Serie)
            Case "FK-EU", "FKR-EU", "FK-EU-Airtransfer"
                NotificationOnDimension = 12
            Case "FKS-EU", "FKRS-EU"
                NotificationOnDimension = 10
        End Select

        ' The non-short-circuit Or evaluates both sides. The result is true when the velocity
        ' lies within the Min/Max limits, or when it exceeds the series threshold in base
        ' units. For an unlisted series the threshold stays 0,
        ' so any positive velocity counts as in bounds.
        Return (Not isOverstepOfBoundaryValue(_ValidationParameters.UpstreamVelocityMax, technicalData.UpStreamVelocity) AndAlso
                Not isUndercutOfBoundaryValue(_ValidationParameters.UpstreamVelocityMin, technicalData.UpStreamVelocity)) Or
                technicalData.UpStreamVelocity > NotificationOnDimension
#Enable Warning BC42016 ' Implizite Konvertierung von "Double" in "Integer".
    End Function

#End Region 'get warning messages

#End Region 'warnings


End Class
