' Abstract base data for EU fire damper products. It holds the selected order code, the volume
' flow and upstream velocity with their min/max limits, and the calculated pressure drop, sound
' power level and weight, and turns them into grid strings, report text, option tables, media
' flags and accessory sub-items. Derived classes supply dimensions, free cross-section, lip seal,
' cover grille and attachment code through the MustOverride members. The base logic reads those
' members to pick photo keys, detect spring-return actuators and map attachments to an accessory
' order code. Most setters go through SetDirty, and AssignDamperData restores saved state from XML
' through the same setters.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.CysadexSP
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

''' <summary>
''' The class is marked both Serializable and DataContract; with DataContract only fields tagged
''' DataMember are written, so any new persisted state needs that attribute on its backing field.
''' </summary>
<Serializable>
<DataContract>
Public MustInherit Class DampersEUData : Inherits CYSADEX.Core.ProductData.ProductData : Implements CYSADEX.Core.Model.Media.IMediaSearch, CYSADEX.Core.ICustomizedTextProvider, INotifyPropertyChanged, IValidationParameters

#Disable Warning BC42105 ' Function does not return a value on all code paths

    ''' <summary>
    ''' Derived classes supply the geometry and equipment. This base class reads HasLipSeal,
    ''' HasCoverGrille, GetAttachment and GetSlicePlane for photo selection, actuator detection and
    ''' the velocity/volume-flow conversion.
    ''' </summary>
    Public MustOverride ReadOnly Property HasLipSeal As Boolean

    Public MustOverride Function HasCoverGrille() As Boolean
    Public MustOverride Function KindOfCoverGrille() As KindOfCoverGrille
    Public MustOverride ReadOnly Property InstallationBlock As InstallationBlock
    Public MustOverride Function GetWidth() As Integer
    Public MustOverride Function GetHeight() As Integer
    ''' <summary>
    ''' Gibt die Einbautiefe in mm zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetDepth() As Integer
    Public MustOverride Function GetDiameter() As Integer
    Public MustOverride Function GetWidths() As IEnumerable(Of Integer)
    Public MustOverride Function GetHeights() As IEnumerable(Of Integer)
    Public MustOverride Function GetDiameters() As IEnumerable(Of Integer)
    ''' <summary>
    ''' Gibt die freie Schnittfläche in m² zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetSlicePlane() As Double
    ''' <summary>
    ''' The returned code is matched by exact string comparison against the fixed lists in
    ''' HasSpringReturnActuator, HasSpringReturnActuatorSchischek and
    ''' CreateProductSubItemJALLEDORData, so it must be the bare code, for example "Z43".
    ''' </summary>
    Public MustOverride Function GetAttachment() As String
    ''' <summary>
    ''' Overloads come in pairs: the width/height form is for rectangular sizes and the diameter
    ''' form is for round ones; the same pattern holds for HasLipSealAtSize and IsInvalidSize below.
    ''' </summary>
    Public MustOverride Function IsLipSealRegion(width As Integer, height As Integer) As Boolean
    Public MustOverride Function IsLipSealRegion(diameter As Integer) As Boolean

#Enable Warning BC42105 ' Function does not return a value on all code paths

    Public MustOverride Function HasLipSealAtSize(width As Integer, height As Integer) As Boolean
    Public MustOverride Function HasLipSealAtSize(diameter As Integer) As Boolean
    Public MustOverride Function IsInvalidSize(width As Integer, height As Integer) As Boolean
    Public MustOverride Function IsInvalidSize(diameter As Integer) As Boolean

    ''' <summary>
    ''' The argument order is vertical dimension or diameter first, then horizontal; isLSRegion
    ''' hands in the caller's lip-seal region decision instead of recomputing it here.
    ''' </summary>
    Public MustOverride Function CreateTechnicalData(verticalOrDiameter As Integer, horizontal As Integer, isLSRegion As Boolean) As IFireDamperTechnicalData

    ''' <summary>
    ''' Looks up the unit settings on every read and formats the volume flow in the VolumeFlow unit,
    ''' while ProductDataText formats the same value with VolumeFlowLarge.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEXGlobalization.eUnit.VolumeFlow, Precision:=0, Type:=GetType(String))>
    <NumericData(True)>
    Public ReadOnly Property DisplayVolumeflow As String
        Get
            Dim d As Double = _Volumeflow.Value
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)()
            Dim u As New clsUnits(settings.SystemOfUnitsShortCut)
            Return u.DisplayValue(d, clsUnits.eUnit.VolumeFlow)
        End Get
    End Property

    ''' <summary>
    ''' Returns the raw pressure drop result unformatted; it stays NaN until a result has been
    ''' assigned.
    ''' </summary>
    <GridEditable(False)>
    <NumericData(0)>
    Public ReadOnly Property DisplayAirPressureDrop As Double
        Get
            Return _pressureDropResult
        End Get

    End Property

    ''' <summary>
    ''' Unlike DisplayLWA, the number of decimals here comes from clsUnits.Precision for the
    ''' pressure unit in the current system of units.
    ''' </summary>
    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=CYSADEXGlobalization.eUnit.Pressure, Precision:=-1, Type:=GetType(String))>
    Public ReadOnly Property AirPressureDropDisplay As String
        Get
            Dim d As Double = _pressureDropResult

            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)()
            Dim u As New clsUnits(settings.SystemOfUnitsShortCut)
            Return u.DisplayValue(d, clsUnits.eUnit.Pressure, u.Precision(clsUnits.eUnit.Pressure))
        End Get
    End Property

    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", DisplayUnit:=CYSADEXGlobalization.eUnit.NoiseLevel, Precision:=0, Type:=GetType(String))>
    <GridEditable(False)>
    Public ReadOnly Property DisplayLWA As String
        Get
            ' NaN (no result yet) gives an empty cell, and values below 15 give "<15". Otherwise
            ' CInt rounds half to even: 14.9 gives "<15", 42.6 gives "43" and 42.5 gives "42".
            If Double.IsNaN(_soundPowerLevelResult) Then
                Return String.Empty
            End If
            If (_soundPowerLevelResult < 15) Then
                Return "<15"
            Else
                Return CInt(_soundPowerLevelResult).ToString()
            End If

        End Get
    End Property

#Region "Common properties and methods between all firedampers (reader and data type)"

    ''' <summary>
    ''' The value, minimum and maximum all live in the _Volumeflow MinMaxValue that
    ''' InitializeFromSettings creates, not in separate fields.
    ''' </summary>
    Public Property VolumeflowEU As Double
        Get
            Return _Volumeflow.Value
        End Get
        Set(value As Double)
            ' Double.Equals treats NaN as equal to NaN, so assigning NaN to a NaN value raises no
            ' event. The result setters further down compare with = instead, which behaves
            ' differently.
            If Not _Volumeflow.Value.Equals(value) Then
                _Volumeflow.Value = value
                SetDirty("VolumeflowEU")
            End If
        End Set
    End Property

    Public Property VolumeflowMin As Double Implements IValidationParameters.VolumeflowMin
        Get

            Return _Volumeflow.MinValue
        End Get
        Set(value As Double)
            If Not _Volumeflow.MinValue.Equals(value) Then
                _Volumeflow.MinValue = value
                ' The event name here is "VolumeflowEUMin", not the property name, so listeners
                ' filtering on PropertyName must use these strings.
                SetDirty("VolumeflowEUMin")
            End If
        End Set
    End Property

    Public Property VolumeflowMax As Double Implements IValidationParameters.VolumeflowMax
        Get
            Return _Volumeflow.MaxValue
        End Get
        Set(value As Double)
            If Not _Volumeflow.MaxValue.Equals(value) Then
                _Volumeflow.MaxValue = value
                SetDirty("VolumeflowEUMax")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as NaN until the constructor seeds it from the settings default; CalculatedVolumeflow
    ''' multiplies it by the free cross-section.
    ''' </summary>
    <DataMember>
    Private _upstreamVelocity As Double = Double.NaN
    Public Property UpstreamVelocity As Double
        Get
            Return _upstreamVelocity
        End Get
        Set(value As Double)
            If Not _upstreamVelocity.Equals(value) Then
                _upstreamVelocity = value
                SetDirty("UpstreamVelocity")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The min/max pairs below only store limits exposed through IValidationParameters; nothing in
    ''' this class clamps values against them.
    ''' </summary>
    <DataMember>
    Private _upstreamVelocityMin As Double = Double.NaN
    Public Property UpstreamVelocityMin As Double Implements IValidationParameters.UpstreamVelocityMin
        Get
            Return _upstreamVelocityMin
        End Get
        Set(value As Double)
            If Not _upstreamVelocityMin.Equals(value) Then
                _upstreamVelocityMin = value
                SetDirty("UpstreamVelocityMin")
            End If
        End Set
    End Property

    <DataMember>
    Private _upstreamVelocityMax As Double = Double.NaN
    Public Property UpstreamVelocityMax As Double Implements IValidationParameters.UpstreamVelocityMax
        Get
            Return _upstreamVelocityMax
        End Get
        Set(value As Double)
            If Not _upstreamVelocityMax.Equals(value) Then
                _upstreamVelocityMax = value
                SetDirty("UpstreamVelocityMax")
            End If
        End Set
    End Property

    <DataMember>
    Private _pressureDropMin As Double = Double.NaN
    Public Property PressureDropMin() As Double Implements IValidationParameters.PressureDropMin
        Get
            Return _pressureDropMin
        End Get
        Set(value As Double)
            If Not _pressureDropMin.Equals(value) Then
                _pressureDropMin = value
                SetDirty("PressureDropMin")
            End If
        End Set
    End Property

    <DataMember>
    Private _pressureDropMax As Double = Double.NaN
    Public Property PressureDropMax() As Double Implements IValidationParameters.PressureDropMax
        Get
            Return _pressureDropMax
        End Get
        Set(value As Double)
            If Not _pressureDropMax.Equals(value) Then
                _pressureDropMax = value
                SetDirty("PressureDropMax")
            End If
        End Set
    End Property

    <DataMember>
    Private _soundPowerMin As Double = Double.NaN
    Public Property SoundPowerMin() As Double Implements IValidationParameters.SoundPowerMin
        Get
            Return _soundPowerMin
        End Get
        Set(value As Double)
            If Not _soundPowerMin.Equals(value) Then
                _soundPowerMin = value
                SetDirty("SoundPowerMin")
            End If
        End Set
    End Property

    <DataMember>
    Private _soundPowerMax As Double = Double.NaN
    Public Property SoundPowerMax() As Double Implements IValidationParameters.SoundPowerMax
        Get
            Return _soundPowerMax
        End Get
        Set(value As Double)
            If Not _soundPowerMax.Equals(value) Then
                _soundPowerMax = value
                SetDirty("SoundPowerMax")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from the MustOverride KindOfCoverGrille(); nothing here keeps the two in step.
    ''' </summary>
    <DataMember>
    Private _coverGrilleInstEnd As KindOfCoverGrille
    Public Property CoverGrilleInstallationEnd As KindOfCoverGrille
        Get
            Return _coverGrilleInstEnd
        End Get
        Set(value As KindOfCoverGrille)
            If Not _coverGrilleInstEnd.Equals(value) Then
                _coverGrilleInstEnd = value
                SetDirty("CoverGrilleInstallationEnd")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to calculation by volume flow; AssignDamperData overwrites it with the saved mode.
    ''' </summary>
    <DataMember>
    Private _CalculationMode As EFireDamperCalculationMode = EFireDamperCalculationMode.BY_VOLUMEFLOW
    Public Property CalculationMode As EFireDamperCalculationMode
        Get
            Return _CalculationMode
        End Get
        Set(value As EFireDamperCalculationMode)
            If Not _CalculationMode = value Then
                _CalculationMode = value
                SetDirty("CalculationMode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses = instead of Equals. NaN = NaN is False, so assigning NaN while the result is already
    ''' NaN still marks the object dirty and raises "PressureDropOut"; the same holds for the sound
    ''' power and weight results below.
    ''' </summary>
    <DataMember>
    Private _pressureDropResult As Double = Double.NaN
    Public Property PressureDropResult As Double
        Get
            Return _pressureDropResult
        End Get
        Set(value As Double)
            If Not _pressureDropResult = value Then
                _pressureDropResult = value
                SetDirty("PressureDropOut")
            End If
        End Set
    End Property

    <DataMember>
    Private _soundPowerLevelResult As Double = Double.NaN
    Public Property SoundPowerLevelResult As Double
        Get
            Return _soundPowerLevelResult
        End Get
        Set(value As Double)
            If Not _soundPowerLevelResult = value Then
                _soundPowerLevelResult = value
                SetDirty("SoundPowerLevelOut")
            End If
        End Set
    End Property

    <DataMember>
    Private _weightResult As Double = Double.NaN
    Public Property WeightResult As Double
        Get
            Return _weightResult
        End Get
        Set(value As Double)
            If Not _weightResult = value Then
                _weightResult = value
                SetDirty("WeightOut")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Wurde bislang immer gesetzt und von VPI weitgehend ausgewertet. Muss später, ohne ungewollten Seiteneffekt
    ''' durch GeneratedAcousticValuesCalculator Klasse auf null gesetzt werden.
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember>
    Private _genNoise As Double = Double.NaN
    ''' <summary>
    ''' This setter has no change check and does not call SetDirty. It also mirrors the value into
    ''' element 0 of the inherited LWA array, creating a one-element array when none exists; a
    ''' longer existing array keeps its other elements.
    ''' </summary>
    Public Overloads Property GeneratedNoise As Double
        Get
            Return _genNoise
        End Get
        Set(value As Double)
            _genNoise = value

            If _LWA Is Nothing Then
                ReDim _LWA(0)
            End If

            Me.LWA(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Wurde bislang immer gesetzt und von VPI weitgehend ausgewertet. Muss später, ohne ungewollten Seiteneffekt
    ''' durch GeneratedAcousticValuesCalculator Klasse auf null gesetzt werden.
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember>
    Private _genOctave As Double() = Nothing
    ''' <summary>
    ''' Stores the array reference as passed, so later changes by the caller to that array show
    ''' through this property.
    ''' </summary>
    Public Overloads Property GeneratedOctave As Double()
        Get
            Return _genOctave
        End Get
        Set(value As Double())
            _genOctave = value
        End Set
    End Property

    ''' <summary>
    ''' EmitDefaultValue is True, so the entry is written even when the dictionary is Nothing.
    ''' ProductDataText reads the "EffectiveFreeProfile" key from it.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _reportDataControl As Dictionary(Of String, Object)
    Public Overrides Property ReportDataControl As Dictionary(Of String, Object)
        Get
            Return _reportDataControl
        End Get
        Set(value As Dictionary(Of String, Object))
            _reportDataControl = value
        End Set
    End Property
    ''' <summary>
    ''' ErpCategory and PlugInName both return "FireDampersEU".
    ''' </summary>
    Public Overrides ReadOnly Property ErpCategory As String
        Get
            Return "FireDampersEU"
        End Get
    End Property

    ''' <summary>
    ''' Builds the list of 15 attachment codes on every read. An attachment that is Nothing or not
    ''' listed gives False. In IsMediumValid any listed code selects the same "-Z43" photo variant.
    ''' </summary>
    Public ReadOnly Property HasSpringReturnActuator() As Boolean Implements IValidationParameters.HasSpringReturnActuator
        Get
            Dim springReturnActuator = {"Z43", "Z43RM", "Z45", "Z45RM", "ZEX1", "ZEX2", "ZEX3", "ZEX4", "ZA03", "ZL06", "ZL10", "ZL11", "ZL09", "ZA07", "ZA12"}
            Return springReturnActuator.Contains(Me.GetAttachment())
        End Get
    End Property

    ''' <summary>
    ''' All four ZEX codes are also in the broader list, so True here implies
    ''' HasSpringReturnActuator is True.
    ''' </summary>
    Public ReadOnly Property HasSpringReturnActuatorSchischek() As Boolean Implements IValidationParameters.HasSpringReturnActuatorSchischek
        Get
            Dim SpringReturnActuatorSchischeck = {"ZEX1", "ZEX2", "ZEX3", "ZEX4"}
            Return SpringReturnActuatorSchischeck.Contains(Me.GetAttachment())
        End Get
    End Property

    ''' <summary>
    ''' These defaults return False. Derived classes override them to add photo keys in
    ''' IsMediumValid: the connecting subframe applies to EK-EU, and the installation kits apply to
    ''' FK-EU.
    ''' </summary>
    Public Overridable Function HasConnectingSubframe() As Boolean
        Return False
    End Function

    Public Overridable Function HasInstallationkitES() As Boolean
        Return False
    End Function

    Public Overridable Function HasInstallationkitE1E2() As Boolean
        Return False
    End Function

    Public Overridable Function HasInstallationkitGL100() As Boolean
        Return False
    End Function

    Public Overridable Function IsWeightRelevantAttachment() As Boolean
        Return False
    End Function

#End Region

#Region "Private properties"
    ''' <summary>
    ''' Divides the volume flow by the free cross-section, for example 1.2 / 0.4 = 3.0. A zero
    ''' cross-section gives Infinity or NaN under double division rather than an exception.
    ''' </summary>
    Private ReadOnly Property CalculatedUsptreamVelocity() As Double
        Get
            Return (_Volumeflow.Value / Me.GetSlicePlane)
        End Get
    End Property

    ''' <summary>
    ''' This is the inverse of the velocity calculation: 2.0 × 0.25 = 0.5. A NaN velocity gives a
    ''' NaN volume flow.
    ''' </summary>
    Private ReadOnly Property CalculatedVolumeflow() As Double
        Get
            Return (_upstreamVelocity * Me.GetSlicePlane)
        End Get
    End Property


#End Region

#Region "Init-Code"

    ''' <summary>
    ''' The order code is assigned before InitializeFromSettings, so overrides called during
    ''' initialisation (GetSlicePlane) can already reach it. The derived constructor body has not
    ''' run at that point, so those overrides must not rely on state it sets.
    ''' </summary>
    Public Sub New(oc As IOrderCode, settings As SettingsDataSet)
        MyBase.New()
        NewOrdercode = oc

        InitializeFromSettings(settings)

        'Initial isn't dirty :-)
        IsDirty = False
    End Sub

#End Region

#Region "Implementation of OCData"

    ''' <summary>
    ''' The persisted order code. OrderCode and Code wrap it in new adapter objects on every read,
    ''' so two reads never return the same instance.
    ''' </summary>
    <DataMember>
    Private _Ordercode As IOrderCode

    ''' <summary>
    ''' Ordercode des Damper (Klone und Reader)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property OrderCode As Tools.Interchange.OrderCode.IOrdercodeBase
        Get
            Return New Tools.OrderCode.OrdercodeAdapter(NewOrdercode)
        End Get
        Set(value As Tools.Interchange.OrderCode.IOrdercodeBase)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Overloads Property NewOrdercode As IOrderCode
        Get
            Return _Ordercode
        End Get
        Set(value As IOrderCode)
            _Ordercode = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the stored order code with a fresh one from OCService, requested by series.
    ''' </summary>
    Public Overrides Sub CreateNewOrderCode(serie As String, previousOrdercode As String, VolumeFlow As Double)
        _Ordercode = OCService.GetInstance.GetOrdercode(serie, True, True, False)
    End Sub

    Public Overrides ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
        Get
            Return clsUnits.eUnit.VolumeFlowLarge
        End Get
    End Property

    ''' <summary>
    ''' Builds a fixed-width text block with one row each for volume flow, pressure drop, sound
    ''' power level and weight, plus an optional effective free profile row. Each row is a
    ''' translated symbol with its unit, followed by the value.
    ''' </summary>
    Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
        Dim txt As New System.Text.StringBuilder
        Dim settingService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim textService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Overrides the caller's format so every row shares a 19-character left-aligned label
        ' column and a 12-character right-aligned value column. The {x,-3} inside the label pads
        ' short symbols, so "V" becomes "V  " before the unit bracket.
        columnFormat = "{0,-19}"
        Dim columnFormatNumeric As String = "{0,12}"

        Dim units As New clsUnits(settingService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        txt.AppendFormat(columnFormat, $"{textService.Translate("V"),-3} [{units.Unit(clsUnits.eUnit.VolumeFlowLarge)}]")
        txt.AppendFormat(columnFormatNumeric, units.DisplayValue(VolumeflowEU, clsUnits.eUnit.VolumeFlowLarge))
        txt.AppendLine()
        txt.AppendFormat(columnFormat, $"{textService.Translate("Δpt"),-3} [{units.Unit(clsUnits.eUnit.Pressure)}]")
        txt.AppendFormat(columnFormatNumeric, units.DisplayValue(PressureDropResult, clsUnits.eUnit.Pressure))
        txt.AppendLine()
        txt.AppendFormat(columnFormat, $"{textService.Translate("LWA"),-3} [{units.Unit(clsUnits.eUnit.NoiseLevel)}]")
        txt.AppendFormat(columnFormatNumeric, units.DisplayValue(SoundPowerLevelResult, clsUnits.eUnit.NoiseLevel))
        txt.AppendLine()
        txt.AppendFormat(columnFormat, $"{textService.Translate("Weight ca"),-3} [{units.Unit(clsUnits.eUnit.Weight)}]")
        txt.AppendFormat(columnFormatNumeric, units.DisplayValue(WeightResult, clsUnits.eUnit.Weight))
        txt.AppendLine()

        ' The free profile row is skipped for EK-EU. For other series it appears only when the
        ' report data holds "EffectiveFreeProfile". That value is parsed invariantly from its
        ' ToString(), so it must look like "1.35"; "1,35" or non-numeric text throws.
        If OrderCode.Serie <> "EK-EU" Then
            Dim tmp As Object = Nothing
            If ReportDataControl IsNot Nothing AndAlso ReportDataControl.TryGetValue("EffectiveFreeProfile", tmp) Then
                ' A translated label longer than 9 characters narrows the value column from 12 to
                ' 8 characters for this row only.
                columnFormatNumeric = If(textService.Translate("EffectiveFreeProfile").Length > 9, "{0,8}", columnFormatNumeric)
                txt.AppendFormat(columnFormat, $"{textService.Translate("EffectiveFreeProfile"),-3} [{units.Unit(clsUnits.eUnit.Ratio)}]")
                If Double.Parse(tmp.ToString(), System.Globalization.NumberFormatInfo.InvariantInfo) > 1.2 Then
                    txt.AppendFormat(columnFormatNumeric, units.DisplayValue(Double.Parse(tmp.ToString(), System.Globalization.NumberFormatInfo.InvariantInfo), clsUnits.eUnit.Ratio))
                    txt.AppendLine()
                Else
                    txt.AppendFormat(columnFormatNumeric, units.DisplayValue(Double.Parse(tmp.ToString(), System.Globalization.NumberFormatInfo.InvariantInfo), clsUnits.eUnit.Ratio))
                    txt.AppendLine()
                End If
            End If
        End If

        units = Nothing
        Return txt.ToString()
    End Function

    ''' <summary>
    ''' Die Tabelle beschreibt die Optionen graphisch. Die Spalte OrderCodePart bezeichnet
    ''' den Part eines Ordercodes. Dabei soll dann der SingnatureDescription der Wert OrderCodePart zugewiesen werden.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.ProductText) As DataTable
        ' Turns the current order code into option table rows using CreateTable's schema.
        ' Unlicensed options, options without a current signature and signatures without a
        ' presentation produce no row.
        Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim t As DataTable = CreateTable()

        ' Text wider than this is wrapped onto continuation rows in the non-"03" branch; part "03"
        ' rows are not wrapped.
        Const maxTextLength As Integer = 50
        For Each par As IOrderCodePart In NewOrdercode.GetParts()
            Select Case par.Key
                ' Rows for part "03" use the part title in the first column and the
                ' untranslated-length option title as the text, instead of the signature
                ' description.
                Case "03"
                    For Each opt As IOrderCodeOption In par.GetOptions()
                        If opt.CurrentSignature Is Nothing OrElse
                           opt.CurrentSignature.State = Model.Enumeration.AccessStateSignature.notlicenced Then
                            Continue For
                        End If

                        If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            t.Rows.Add(ts.Translate(par.Title), ts.Translate(opt.CurrentSignature.Presentation), ts.Translate(opt.Title), 0)
                            Continue For
                        End If
                    Next
                Case Else
                    For Each opt As IOrderCodeOption In par.GetOptions()
                        If opt.CurrentSignature Is Nothing OrElse
                           opt.CurrentSignature.State = Model.Enumeration.AccessStateSignature.notlicenced Then
                            Continue For
                        End If
                        If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            Dim text As String = Nothing
                            ' DiagramText uses the signature title. ProductText prefers the
                            ' description and falls back to the title. Any other target leaves
                            ' text as Nothing, so no row is added.
                            Select Case target
                                Case EOptionTableTarget.DiagramText
                                    text = opt.CurrentSignature.Title
                                Case EOptionTableTarget.ProductText
                                    If String.IsNullOrEmpty(opt.CurrentSignature.Description) Then
                                        text = opt.CurrentSignature.Title
                                    Else
                                        text = opt.CurrentSignature.Description
                                    End If
                            End Select

                            If text IsNot Nothing Then
                                ' Strips a trailing presentation in parentheses from the
                                ' translated text: "Frame (S)" with presentation "S" becomes
                                ' "Frame". The HTML tags are removed next.
                                Dim txtPart As String = ts.Translate(text).Replace($" ({opt.CurrentSignature.Presentation})", String.Empty)
                                txtPart = removeHTMLTags(txtPart)
                                Dim lines As List(Of String) = txtPart.Wrap(maxTextLength, False)
                                For i As Integer = 0 To lines.Count - 1
                                    ' Only the first wrapped line carries the option title and
                                    ' presentation; continuation lines leave both columns empty so
                                    ' they read as one entry.
                                    If i = 0 Then
                                        t.Rows.Add(ts.Translate(opt.Title), ts.Translate(opt.CurrentSignature.Presentation), lines.Item(i), 0)
                                    Else
                                        t.Rows.Add(String.Empty, String.Empty, lines.Item(i), 0)
                                    End If
                                Next
                            End If
                        End If
                    Next
            End Select
        Next

        Return t
    End Function

    ''' <summary>
    ''' Creates a new report object on every call, with the settings and translation services
    ''' resolved at that moment.
    ''' </summary>
    Public Overloads Function GetLLPrintObject() As ProductDataDetailReportBase
        Return New FireDampersEUDetailReport(Me, ServiceLocator.Current.GetInstance(Of ISettingsService), ServiceLocator.Current.GetInstance(Of ITranslatingService))
    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return Me.GetLLPrintObject()
    End Function

    ''' <summary>
    ''' VDI data is derived from the order code alone, not from the calculated results.
    ''' </summary>
    Public Overrides Function GetVDIData() As Core.IVDIData
        Return New FireDampersVDIDataFactory().GetVDIDataForOrdercode(NewOrdercode)
    End Function

    Public Overrides ReadOnly Property Code As ICode
        Get
            Return New OrderCodeWrapper(OrderCode)
        End Get
    End Property

    Public Overrides ReadOnly Property OrderCodePresentation As String
        Get
            Return NewOrdercode.CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property PlugInName As String
        Get
            Return "FireDampersEU"
        End Get
    End Property

#End Region

#Region "Implementation of IMediaSearch"

    ''' <summary>
    ''' Returns every medium of the series, not a filtered subset; each item is only flagged through
    ''' IsValid, and callers decide what to show.
    ''' </summary>
    Public Function GetMedia() As MediaCollection Implements Model.Media.IMediaSearch.GetMedia
        Dim nMediaSearch As MediaCollection =
            MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of IMediumRepository).GetBySeries(NewOrdercode.Serie))

        For Each medium As MediaItem In nMediaSearch
            medium.IsValid = IsMediumValid(medium)
        Next
        Return nMediaSearch
    End Function

    Private Function IsMediumValid(medium As MediaItem) As Boolean

        ' Select Case True takes the first case whose condition holds, so an FK-EU series never
        ' reaches the Case Else branch.
        Select Case True
            ' Collects every photo key allowed for this configuration. For example, FK-EU with lip
            ' seal and a spring-return actuator but no grille allows "FK-EU-LD" and
            ' "FK-EU-LD-Z43".
            Case NewOrdercode.Serie = "FK-EU"
                Dim temp_list As New List(Of String)
                If HasLipSeal Then
                    temp_list.Add("FK-EU-LD")
                Else
                    temp_list.Add("FK-EU")
                End If

                If HasInstallationkitES() Then
                    temp_list.Add("FK-EU-ES")
                End If

                If HasInstallationkitE1E2() Then
                    temp_list.Add("FK-EU-E1E2")
                End If

                If HasInstallationkitGL100() Then
                    temp_list.Add("FK-EU-GL100")
                End If

                If HasSpringReturnActuator Then
                    If HasLipSeal Then
                        temp_list.Add("FK-EU-LD-Z43")
                    Else
                        temp_list.Add("FK-EU-Z43")
                    End If
                End If

                If HasCoverGrille() Then
                    temp_list.Add("FK-EU-AA")
                End If

                Return temp_list.Contains(medium.PhotoKey)

            ' The plain "EK-EU" photo is always allowed; the cover grille and subframe variants
            ' are added on top of it.
            Case NewOrdercode.Serie = "EK-EU"
                Dim temp_list As New List(Of String)
                temp_list.Add("EK-EU")

                If HasCoverGrille() Then
                    temp_list.Add("EK-EU-A")
                End If

                If HasConnectingSubframe() Then
                    temp_list.Add("EK-EU-F")
                End If

                Return temp_list.Contains(medium.PhotoKey)
            ' Builds a single key from the series plus suffixes. For example, "FKR-EU" with lip
            ' seal and a listed actuator gives "FKR-EU-LD-Z43".
            Case Else
                Dim sTempSearchPhotoKey = NewOrdercode.Serie

                If HasLipSeal Then
                    sTempSearchPhotoKey &= "-LD"
                End If

                ' The comparison runs after the lip-seal suffix has been added, so it suppresses
                ' "-Z43" only when the key is still exactly "FKR-EU".
                If HasSpringReturnActuator And Not sTempSearchPhotoKey.Equals("FKR-EU") Then
                    sTempSearchPhotoKey &= "-" & "Z43"
                End If

                If HasCoverGrille() AndAlso NewOrdercode.Serie = "FK-EU" Then
                    sTempSearchPhotoKey = NewOrdercode.Serie & "-AA"
                End If

                If medium.PhotoKey.Equals(sTempSearchPhotoKey) Then
                    Return True
                Else
                    Return False
                End If


        End Select
    End Function

#End Region

#Region "Implementation of ICustomizedTextProvider"

    ''' <summary>
    ''' Uses the default ProductText target, so descriptions are preferred over titles.
    ''' </summary>
    Public Function CreateCustomizedOptionsTable() As DataTable _
        Implements ICustomizedTextProvider.CreateCustomizedOptionsTable
        Return CreateOptionsTable()
    End Function

    ''' <summary>
    ''' The specification is resolved from this object together with the given XML and then
    ''' assembled by the overridable GetSpecificationMainText.
    ''' </summary>
    Public Overridable Function GetCustomizedSpecificationText(xml As System.Xml.XmlDocument) As String _
        Implements ICustomizedTextProvider.GetCustomizedSpecificationText
        Dim specificationText As ISpecification =
            ServiceLocator.Current.GetInstance(Of ISpecificationTextService)().GetSpecification(Me, xml)
        Return GetSpecificationMainText(specificationText)
    End Function

#End Region

#Region "Implementation of INotifyPropertyChanged"

    ''' <summary>
    ''' NonSerialized keeps handler delegates out of binary serialization, so subscribers must
    ''' attach again after an object is deserialized.
    ''' </summary>
    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' IsDirty is set before the event is raised, so handlers already see the object as dirty.
    ''' </summary>
    Public Sub SetDirty(propertyName As String)
        Me.IsDirty = True
        'Do Propertychange
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' This is the shared four-column schema of title, part, text and an integer OrderCodePart.
    ''' Every row added by CreateOptionsTable puts 0 in the last column.
    ''' </summary>
    Protected Shared Function CreateTable() As DataTable
        Dim table As New DataTable("OCOptionsTable")
        With table.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With
        Return table
    End Function

    ''' <summary>
    ''' Appends the non-blank sections in a fixed order: description, materials, accessories,
    ''' variants, finish, then the untitled manufacturer info. Each text must be non-Nothing,
    ''' because Trim is called before the emptiness check.
    ''' </summary>
    Protected Overridable Function GetSpecificationMainText(specificationText As ISpecification) As String
        Dim text As String = ""
        Dim possibleText As String = specificationText.DescriptionText

        If Not String.IsNullOrEmpty(possibleText.Trim) Then
            text += specificationText.DescriptionTitle & vbNewLine
            text += possibleText & vbNewLine + vbNewLine
        End If

        possibleText = specificationText.MaterialsText

        If Not String.IsNullOrEmpty(possibleText.Trim) Then
            text += specificationText.MaterialsTitle & vbNewLine
            text += possibleText & vbNewLine + vbNewLine

        End If

        possibleText = specificationText.AccessoriesText

        If Not String.IsNullOrEmpty(possibleText.Trim) Then
            text += specificationText.AccessoriesTitle & vbNewLine
            text += possibleText & vbNewLine + vbNewLine
        End If

        ' Variants, finish and manufacturer info end with a single line break, while the first
        ' three sections end with a blank line.
        possibleText = specificationText.VariantsText

        If Not String.IsNullOrEmpty(possibleText.Trim) Then
            text += specificationText.VariantsTitle & vbNewLine
            text += possibleText + vbNewLine
        End If

        possibleText = specificationText.FinishText

        If Not String.IsNullOrEmpty(possibleText.Trim) Then
            text += specificationText.FinishTitle & vbNewLine
            text += possibleText + vbNewLine
        End If

        possibleText = Me.ManufacturerInfoText

        If Not String.IsNullOrEmpty(possibleText.Trim) Then
            text += possibleText + vbNewLine
        End If

        Return text
    End Function

    ''' <summary>
    ''' Writes the backing fields directly, so no PropertyChanged events fire while the object is
    ''' being constructed.
    ''' </summary>
    Private Sub InitializeFromSettings(settings As SettingsDataSet)
        _upstreamVelocity = settings.UpstreamVelocityDef
        _upstreamVelocityMin = settings.UpstreamVelocityMin
        _upstreamVelocityMax = settings.UpstreamVelocityMax

        _pressureDropMin = settings.PressureDropMin
        _pressureDropMax = settings.PressureDropMax
        _soundPowerMin = settings.SoundPowerLevelMin
        _soundPowerMax = settings.SoundPowerLevelMax

        ' The upstream velocity must be assigned first, since CalculatedVolumeflow reads it. With
        ' a default of 3.0 and a cross-section of 0.2, the initial volume flow is 0.6, stored
        ' together with the settings' volume flow limits.
        Dim volumeflow = Me.CalculatedVolumeflow
        ' Anpassung für korrekte Initialisierung aller MinMaxValue
        _Volumeflow = New Core.MinMaxValue(volumeflow, settings.VolumeFlowMin, settings.VolumeFlowMax)

    End Sub

    ''' <summary>
    ''' The lazy pattern removes each tag on its own: "&lt;b&gt;Steel&lt;/b&gt; frame" becomes
    ''' "Steel frame". Because . does not match a newline by default, a tag that spans lines is
    ''' kept.
    ''' </summary>
    Protected Function removeHTMLTags(text As String) As String
        Return Regex.Replace(text, "<.*?>", "")
    End Function

    ''' <summary>
    ''' Adds entries only for values that are set (not NaN) and always in the same order: volume
    ''' flow, pressure drop, sound power level, weight.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
        Dim properties As New List(Of ITechnicalProperty)
        If Volumeflow IsNot Nothing AndAlso Not Double.IsNaN(Volumeflow.Value) Then
            properties.Add(CreateTechnicalProperty(TechnicalPropertyType.VolumeFlow, TechnicalPropertyTypeDiscriminator.None, "Volumeflow", Volumeflow.Value, clsUnits.eUnit.VolumeFlow))
        End If
        If Not Double.IsNaN(PressureDropResult) Then
            properties.Add(CreateTechnicalProperty(TechnicalPropertyType.PressureDrop, TechnicalPropertyTypeDiscriminator.None, "Pressure drop", PressureDropResult, clsUnits.eUnit.Pressure))
        End If
        If Not Double.IsNaN(SoundPowerLevelResult) Then
            properties.Add(CreateTechnicalProperty(TechnicalPropertyType.SoundPowerLevel, TechnicalPropertyTypeDiscriminator.None, "Sound power level", SoundPowerLevelResult, clsUnits.eUnit.NoiseLevel))
        End If
        If Not Double.IsNaN(WeightResult) Then
            properties.Add(CreateTechnicalProperty(TechnicalPropertyType.Weight, TechnicalPropertyTypeDiscriminator.None, "Weight", WeightResult, clsUnits.eUnit.Weight))
        End If

        Return properties
    End Function

    ''' <summary>
    ''' Deletes before creating, so repeated calls replace the sub-item instead of adding another
    ''' one.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(item As AbstractItem)
        'First delete existing SubItems
        DeleteProductSubItems()

        'Then all SubItems will be re-created
        CreateProductSubItems()
    End Sub

    ''' <summary>
    ''' Without an Id nothing is deleted. Cast is deferred, so Count and First are re-evaluated on
    ''' the item's Items on each pass, and the loop ends once that collection is empty.
    ''' </summary>
    Private Sub DeleteProductSubItems()
        Dim services = ServiceLocator.Current.GetInstance(Of IProjectService)
        If Id <> Guid.Empty Then
            Dim subitems = services.GetItemById(Id).Items.Cast(Of CYSADEX.Core.Model.Projects.AbstractItem)
            While subitems.Count > 0
                services.DeleteItem(subitems.First.Id)
            End While
        End If
        services = Nothing
    End Sub

    ''' <summary>
    ''' Creates at most one sub-item, with the parent's quantity, and only when the attachment maps
    ''' to an accessory.
    ''' </summary>
    Private Sub CreateProductSubItems()
        Dim data = CreateProductSubItemJALLEDORData()
        If data IsNot Nothing Then
            ServiceLocator.Current.GetInstance(Of IProjectService).CreateSubItem(Id, Nothing, Quantity, data, 1)
        End If
    End Sub

    ''' <summary>
    ''' Scans the child's rule set names and assigns "Subproduct" to the given order code when it is
    ''' present; otherwise the order code's rule set stays unchanged.
    ''' </summary>
    Private Sub FindRuleSet(data As IProductData, orderCode As CYSADEX.Core.Model.IOC.IOrderCode)
        ' FENTARIO Subprodukt
        For Each ruleSetName In OCService.GetInstance().GetAllRuleSetNames(data.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)())
            If ruleSetName = "Subproduct" Then
                'Dies ist für Standarprodukt ohne Subproduct nicht gegeben-> bei der erstellung der Ordercode für das Standardprodukt entfern.
                ' Die Ordercodes.xml in den Settings enthalten kein Einträge Ordercode und Ruleset bzw FENTARIO Subproduct
                ' Ruleset ist somit nicht eindeutig
                orderCode.SetRuleSetName(ruleSetName)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Maps the attachment code to an accessory series and default option, then builds the child
    ''' product data. It returns Nothing for any attachment not listed, for example "Z43".
    ''' </summary>
    Private Function CreateProductSubItemJALLEDORData() As IProductData
        Dim ChildProduct As IProductData = Nothing
        Dim SubItemOC As String = "LabControlAccessories"
        Dim Serie As String = String.Empty
        Dim DefaultOc_Accessory As String = String.Empty
        ' For example, "ZL10" selects series "LON-MOD" with option "LON-WA1/B3-AD". "ZA07", "ZA12"
        ' and "B24A" all share "AS-EM".
        Select Case GetAttachment()
            Case "ZA07"
                Serie = "ELNOLOR-AS-MOD"
                DefaultOc_Accessory = "AS-EM"

            Case "ZA12"
                Serie = "ELNOLOR-AS-MOD"
                DefaultOc_Accessory = "AS-EM"

            Case "ZL06"
                Serie = "LON-MOD"
                DefaultOc_Accessory = "LON-WA1/B2"
            Case "ZL10"
                Serie = "LON-MOD"
                DefaultOc_Accessory = "LON-WA1/B3-AD"
            Case "ZL11"
                Serie = "LON-MOD"
                DefaultOc_Accessory = "LON-WA1/B3-AD230"
            Case "ZL09"
                Serie = "LON-MOD"
                DefaultOc_Accessory = "LON-WA1/B3"
            Case "ZEX2"
                Serie = "ELNOLOR-AS-MOD"
                DefaultOc_Accessory = "AS-EM/C"
            Case "B24A"
                Serie = "ELNOLOR-AS-MOD"
                DefaultOc_Accessory = "AS-EM"
            Case "B24AS"
                Serie = "ELNOLOR-AS-MOD"
                DefaultOc_Accessory = "AS-EM/SIL2"
        End Select


        If Not String.IsNullOrWhiteSpace(DefaultOc_Accessory) Then
            ' The module provider is resolved by the "LabControlAccessories" key, not by this
            ' product's series.
            Dim mp As IModuleProvider = ServiceLocator.Current.GetInstance(Of IModuleProvider)(SubItemOC)
            ' Default-Code ermitteln
            Dim code As ICode = mp.GetDefaultOrderCodeBySerie(Serie)

            Dim productOrderCode As Global.CYSADEX.Core.Model.IOC.IOrderCode = code.GetOriginalOrderCode(Of IOrderCode)()

            ' The option and parent links are applied to the order code before
            ' GetDataByOrderCode(code) is called.
            productOrderCode.GetPart("01").GetOption("01").SetCurrent(DefaultOc_Accessory)

            ' Links the child to this damper's series and unmodified presentation.
            productOrderCode.ParentSeries = Me.NewOrdercode.Serie
            productOrderCode.ParentOrdercode = Me.NewOrdercode.CurrentPresentationUnmodified


            ChildProduct = mp.GetDataByOrderCode(code)


            FindRuleSet(ChildProduct, productOrderCode)
        End If


        Return ChildProduct
    End Function

    ''' <summary>
    ''' Rebuilds the child data on every call. The group always gets exactly one accessory entry,
    ''' with a Nothing code when no accessory applies.
    ''' </summary>
    Public Overrides Function GetAccessoryData() As IAccessoryData
        Dim data As New Core.UI.AccessoryDataBase()
        Dim groupIndex As Integer = data.AddGroup("JALLEDOR", False)

        Dim accData = CreateProductSubItemJALLEDORData()

        If accData IsNot Nothing Then
            ' Pre-selects the child's order code presentation so it appears as the chosen variant.
            data.AddAccessory("JALLEDOR", accData.Code, groupIndex, Core.UI.IAccessory.InfoType.Variant, 1)
            data.SelectOrdercode("JALLEDOR", accData.OrderCodePresentation)
        Else
            data.AddAccessory("JALLEDOR", Nothing, groupIndex, Core.UI.IAccessory.InfoType.Variant, 1)
        End If

        Return data
    End Function

    ''' <summary>
    ''' Returns an empty list or a single adapter, depending on whether the attachment maps to an
    ''' accessory.
    ''' </summary>
    Public Overrides Function GetSubProductOrdercodes() As IList(Of IOrdercodeBase)
        Dim subproductOCs As New List(Of IOrdercodeBase)
        Dim d = Me.CreateProductSubItemJALLEDORData
        If d IsNot Nothing Then
            subproductOCs.Add(New Tools.OrderCode.OrdercodeAdapter(d.Code.GetOriginalOrderCode(Of IOrderCode)))
        End If

        Return subproductOCs
    End Function

    ''' <summary>
    ''' Reads values from XML elements named after the private backing fields and assigns them
    ''' through the public setters, so each change can set IsDirty and raise PropertyChanged.
    ''' </summary>
    Public Shared Sub AssignDamperData(item As Core.IItem, xmlDocument As XDocument, fireDampersData As DampersEUData)
        With fireDampersData

            ' CInt rounds half to even, so a stored 2.5 becomes 2.
            .Quantity = CInt(xmlDocument.GetDoubleValue("_Quantity"))
            .SpezialModificationFlag = CInt(xmlDocument.GetDoubleValue("_SpezialModificationFlag"))
            .SpezialOrderCode = xmlDocument.GetStringValue("_SpezialOrderCode")
            .SpezialPriceGroup = xmlDocument.GetStringValue("_SpezialPriceGroup")
            .SpezialPriceValue = xmlDocument.GetDoubleValue("_SpezialPriceValue")

            ' Nested element names reach into the serialized MinMaxValue; the value, minimum and
            ' maximum are assigned in that order.
            .VolumeflowEU = xmlDocument.GetDoubleValue("_Volumeflow", "_Value")
            .VolumeflowMin = xmlDocument.GetDoubleValue("_Volumeflow", "_MinValue")
            .VolumeflowMax = xmlDocument.GetDoubleValue("_Volumeflow", "_MaxValue")
            .Title = xmlDocument.GetStringValue("_title")

            ' Enum.Parse throws if the saved mode is missing or not a member name of
            ' EFireDamperCalculationMode.
            .CalculationMode = CType(System.Enum.Parse(GetType(EFireDamperCalculationMode), xmlDocument.GetStringValue("_CalculationMode")), EFireDamperCalculationMode)
            .PressureDropResult = xmlDocument.GetDoubleValue("_pressureDropResult")
            .PressureDropMin = xmlDocument.GetDoubleValue("_pressureDropMin")
            .PressureDropMax = xmlDocument.GetDoubleValue("_pressureDropMax")
            .SoundPowerLevelResult = xmlDocument.GetDoubleValue("_soundPowerLevelResult")
            .SoundPowerMin = xmlDocument.GetDoubleValue("_soundPowerMin")
            .SoundPowerMax = xmlDocument.GetDoubleValue("_soundPowerMax")
            .UpstreamVelocity = xmlDocument.GetDoubleValue("_upstreamVelocity")
            .UpstreamVelocityMin = xmlDocument.GetDoubleValue("_upstreamVelocityMin")
            .UpstreamVelocityMax = xmlDocument.GetDoubleValue("_upstreamVelocityMax")
            .WeightResult = xmlDocument.GetDoubleValue("_weightResult")

            .ReportDataControl = xmlDocument.GetKeyValuePairs("_reportDataControl")
            ' Only these two reads are guarded. If reading "_genNoise" fails, GeneratedOctave is
            ' not assigned either, and both keep their previous values.
            Try
                .GeneratedNoise = xmlDocument.GetDoubleValue("_genNoise")
                .GeneratedOctave = xmlDocument.GetDoubleArray("_genOctave")
            Catch
            End Try

            ' The Id is copied last from the project item, which links the restored data to that
            ' item.
            .Id = item.Id
        End With
    End Sub
#End Region

End Class
