' Holds the calculated air data of a louvre product (volume flow, duct velocity, pressure drop,
' sound power and weight) as serialized MinMaxValue fields. It reads width, height and spare-part
' choices from fixed parts of the order code, and turns the stored SI values into grid display
' strings and technical properties. The Display properties resolve the unit conversion and
' settings services through the service locator on every read, so the locator must be set up
' before a grid shows them. SelectedConstruction only works on a JalousieData instance and fetches
' the attachment record keyed by the spare-part signature.
Imports System.Runtime.Serialization
Imports Tools.Interchange
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data.Models
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess.Interfaces

''' <summary>
''' The DataContract serializer writes the private DataMember fields, not the public properties, so
''' renaming a field changes its serialized member name.
''' </summary>
<DataContract()>
Public Class BaseProductData
    Inherits AbstractProductData

    ''' <summary>
    ''' When DataContractSerializer creates an instance, constructors and these initializers do not
    ''' run, so a member missing from the data stays Nothing, False or 0 instead of the value set
    ''' here.
    ''' </summary>
    <DataMember()> Private _airVolumeflow As New MinMaxValue
    <DataMember()> Private _airVelocity As New MinMaxValue
    <DataMember()> Private _isAirVolumeflowValid As Boolean = True
    <DataMember()> Private _constructionType As String = "A"
    <DataMember> Private _angle As Integer = 10
    <DataMember> Private _lamellar As Integer
    <DataMember()> Private _soundPowerLevel As New MinMaxValue
    <DataMember()> Private _airPressureDrop As New MinMaxValue
    <DataMember()> Private _weight As New MinMaxValue(0, Double.MinValue, Double.MaxValue)
    <DataMember()> Private _splitDirection As SplitDirection
    <DataMember()> Private _rangeAirVelocity As New MinMaxValue
    <DataMember()> Private _rangeAirpressureDrop As New MinMaxValue
    <DataMember()> Private _rangeSoundPowerLevel As New MinMaxValue

    ''' <summary>
    ''' Width and height are options "01" and "02" of part "02", and the spare part is option "01"
    ''' of part "04". Subclasses can override these to read another part or option.
    ''' </summary>
    Public Overridable Function GetOptionWidth() As IOrderCodeOption
        Return OrderCode.GetPart("02").GetOption("01")
    End Function

    Public Overridable Function GetOptionHeight() As IOrderCodeOption
        Return OrderCode.GetPart("02").GetOption("02")
    End Function

    Public Overridable Function GetOptionSparePart() As IOrderCodeOption
        Return OrderCode.GetPart("04").GetOption("01")
    End Function

    ''' <summary>
    ''' Converts the option's current presentation text, so "600" gives 600; text that is not
    ''' numeric makes CInt throw.
    ''' </summary>
    Public Overridable Function GetWidth() As Integer
        Return CInt(GetOptionWidth().CurrentPresentation)
    End Function

    Public Overridable Function GetHeight() As Integer
        Return CInt(GetOptionHeight().CurrentPresentation)
    End Function

    ''' <summary>
    ''' Height counts as special when no fixed signature matches its presentation, or when the text
    ''' ends in "50" even if it is a listed value. For example, "650" is always special, while "600"
    ''' is special only if no non-DYNAMIC signature has that presentation.
    ''' </summary>
    Public Overridable Function HasSpecialDimensionHeight() As Boolean
        Dim is_Special As Boolean = False

        If Not (IsStandardValue(GetOptionHeight())) Or (GetOptionHeight().CurrentPresentation.EndsWith("50")) Then
            is_Special = True
        Else
            is_Special = False
        End If

        Return is_Special
    End Function

    ''' <summary>
    ''' True when at least one signature other than the DYNAMIC one has exactly the current
    ''' presentation; String.Equals compares ordinally and case-sensitively.
    ''' </summary>
    Private Function IsStandardValue(opt As IOrderCodeOption) As Boolean
        Return opt.GetSignatures.Where(Function(s) s.SignaturKey <> "DYNAMIC" AndAlso s.Presentation.Equals(opt.CurrentPresentation)).Count() > 0
    End Function

    ''' <summary>
    ''' Returns Nothing for anything that is not a JalousieData. Otherwise the key of the spare
    ''' part's current signature is the lookup key, and the repository is resolved anew on each
    ''' call.
    ''' </summary>
    Public Function SelectedConstruction() As JZ_AnbauteileLegacy
        Dim jalousie As JalousieData = TryCast(Me, JalousieData)
        If jalousie Is Nothing Then Return Nothing
        Dim anbauteileRepository As IJZ_AnbauteileRepository = ServiceLocator.Current.GetInstance(Of IJZ_AnbauteileRepository)
        Dim attachmentKey As String = jalousie.GetOptionSparePart().CurrentSignature.SignaturKey
        Dim attachment As JZ_AnbauteileLegacy = anbauteileRepository.GetByAttachment(attachmentKey)
        Return attachment
    End Function

    Sub New(orderCode As CYSADEX.Core.Model.Positions.ICode, plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    ''' <summary>
    ''' Converts the SI value into the user's volume-flow unit and rounds it to a whole number;
    ''' Math.Round rounds halves to even, so 12.5 shows as 12.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=eUnit.VolumeflowM3_h, Precision:=0, Type:=GetType(String))>
    <NumericData(False)> Public Overridable ReadOnly Property AirVolumeflowDisplay As String
        Get
            Dim convService As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return Math.Round(convService.ConvertFromSItoUI(AirVolumeflow.Value, clsUnits.eUnit.VolumeflowM3_h), 0).ToString()
        End Get
    End Property

    ''' <summary>
    ''' A new clsUnits is built from the current unit-system shortcut on each read, so the precision
    ''' follows changes to the settings.
    ''' </summary>
    <GridBrowsable("Duct velocity", DisplayName:="Duct velocity", DisplayUnit:=eUnit.VelocityMs, Precision:=-1)>
    <NumericData(False)> Public Overridable ReadOnly Property AirVelocityDisplay As String
        Get
            Dim _convService As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Dim _settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim _units As New clsUnits(_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            ' Converted as m/s. The decimals come from the current unit settings rather than
            ' from the attribute, which passes -1.
            Return Math.Round(_convService.ConvertFromSItoUI(AirVelocity.Value, clsUnits.eUnit.VelocityMs), _units.Precision(clsUnits.eUnit.VelocityMs))
        End Get
    End Property


    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=eUnit.PressureLossesPa, Precision:=-1, Type:=GetType(String))>
    <NumericData(False)> Public Overridable ReadOnly Property AirPressureDropDisplay As String
        Get

            Dim _settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim _units As New clsUnits(_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

            ' Both the number used for the range test and the formatted text come from the same SI
            ' value, converted into display units.
            Dim airPressureDrop As Double = _units.Value(Me.AirPressureDrop.Value, clsUnits.eUnit.PressureLossesPa)
            Dim airPressureDropText As String = _units.DisplayValue(Me.AirPressureDrop.Value, clsUnits.eUnit.PressureLossesPa)

            ' The limits are compared with the converted value: the unit's lowest value below, and
            ' 2.5 above when the location is US or 500 otherwise. For example, outside the US a
            ' converted 620 shows as ">500".
            Dim lowerLimit As Double = _units.LowestValue(clsUnits.eUnit.PressureLossesPa)
            Dim upperLimit As Double = If(_units.Location = "US", 2.5, 500)

            ' IIf evaluates all its arguments before choosing, so every formatted string is built
            ' on each call; the Object result is converted to String on return.
            Return IIf(airPressureDrop >= lowerLimit, _
                       IIf(airPressureDrop > upperLimit, _
                           $">{upperLimit}", _
                           airPressureDropText), _
                       $"<{lowerLimit}")

        End Get
    End Property

    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", DisplayUnit:=eUnit.NoiseDecibelDb, Precision:=0, Type:=GetType(String))>
    <NumericData(False)> Public Overridable ReadOnly Property SoundPowerLevelDisplay() As String
        Get
            Dim convService As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Dim db = Math.Round(convService.ConvertFromSItoUI(SoundPowerLevel.Value, clsUnits.eUnit.NoiseDecibelDb), 0)
            ' Rounds to whole decibels with halves to even, so 15.5 shows 16, while 14.5 rounds to
            ' 14 and shows "<15".
            Return IIf(db >= 15, db, "<15")
        End Get
    End Property
    <GridBrowsable("Weight", DisplayName:="Weight", DisplayUnit:=eUnit.WeightKg, Precision:=-1, Type:=GetType(String))>
    Public Overridable ReadOnly Property WeightDisplay() As String
        Get

            Dim _settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim _units As New clsUnits(_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

            Dim result As String = String.Empty
            ' Any split direction other than None shows two halves with one decimal; a weight of
            ' 37 is shown as "2 x " followed by 18.5 formatted as a weight.
            If Me._splitDirection <> SplitDirection.None Then

                result = $"2 x {_units.DisplayValue(Me.Weight.Value / 2, clsUnits.eUnit.WeightKg, 1)}"
            Else
                result = _units.DisplayValue(Me._weight.Value, clsUnits.eUnit.WeightKg, 1)
            End If

            Return result
        End Get
    End Property

    ''' <summary>
    ''' In this class only WeightDisplay reads this value, where any value other than None halves
    ''' the displayed weight.
    ''' </summary>
    Public Overridable Property SplitDirection() As SplitDirection
        Get
            Return _splitDirection
        End Get
        Set(ByVal value As SplitDirection)
            _splitDirection = value
        End Set
    End Property

    ''' <summary>
    ''' The setters store whatever they are given, including Nothing; GetTechnicalProperties checks
    ''' for Nothing before it reads Value.
    ''' </summary>
    Public Overridable Property AirVolumeflow() As MinMaxValue
        Get
            Return _airVolumeflow
        End Get
        Set(ByVal value As MinMaxValue)
            _airVolumeflow = value
        End Set
    End Property

    Public Overridable Property AirVelocity() As MinMaxValue
        Get
            Return _airVelocity
        End Get
        Set(ByVal value As MinMaxValue)
            _airVelocity = value
        End Set
    End Property

    Public Overridable Property RangeAirPressureDrop() As MinMaxValue
        Get
            Return _rangeAirpressureDrop
        End Get
        Set(ByVal value As MinMaxValue)
            _rangeAirpressureDrop = value
        End Set
    End Property

    Public Overridable Property SoundPowerLevel() As MinMaxValue
        Get
            Return _soundPowerLevel
        End Get
        Set(ByVal value As MinMaxValue)
            _soundPowerLevel = value
        End Set
    End Property

    Public Overridable Property AirPressureDrop() As MinMaxValue
        Get
            Return _airPressureDrop
        End Get
        Set(value As MinMaxValue)
            _airPressureDrop = value
        End Set
    End Property

    Public Overridable Property Weight() As MinMaxValue
        Get
            Return _weight
        End Get
        Set(ByVal value As MinMaxValue)
            _weight = value
        End Set
    End Property

    Public Overridable Property RangeSoundPowerLevel() As MinMaxValue
        Get
            Return _rangeSoundPowerLevel
        End Get
        Set(value As MinMaxValue)
            _rangeSoundPowerLevel = value
        End Set
    End Property

    Public Overridable Property RangeAirVelocity() As MinMaxValue
        Get
            Return _rangeAirVelocity
        End Get
        Set(value As MinMaxValue)
            _rangeAirVelocity = value
        End Set
    End Property

    Public Overridable Property IsAirVolumeflowValid() As Boolean
        Get
            Return _isAirVolumeflowValid
        End Get
        Set(value As Boolean)
            _isAirVolumeflowValid = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as "A" from the field initializer, and the setter does no validation.
    ''' </summary>
    Public Overridable Property ConstructionType() As String
        Get
            Return _constructionType
        End Get
        Set(value As String)
            _constructionType = value
        End Set
    End Property

    Public Overridable Property Angle() As Integer
        Get
            Return _angle
        End Get
        Set(ByVal value As Integer)
            _angle = value
        End Set
    End Property

    Public Overridable Property Lamellar() As Integer
        Get
            Return _lamellar
        End Get
        Set(value As Integer)
            _lamellar = value
        End Set
    End Property

    ''' <summary>
    ''' Adds entries in a fixed order (volume flow, pressure drop, sound power, weight), each with
    ''' its stored value and its unit. AndAlso skips an entry that is Nothing before Value is read,
    ''' and a NaN value is also left out. The result is an empty list when no value is set.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
        Dim technicalProperties As List(Of ITechnicalProperty) = New List(Of ITechnicalProperty)

        If AirVolumeflow IsNot Nothing AndAlso Not Double.IsNaN(AirVolumeflow.Value) Then
            technicalProperties.Add(CreateTechnicalProperty(
                CYSADEX.Core.TechnicalPropertyType.Volumeflow,
                CYSADEX.Core.TechnicalPropertyTypeDiscriminator.Auto,
                "Volumeflow",
                AirVolumeflow.Value,
                clsUnits.eUnit.VolumeflowM3_h))
        End If

        If AirPressureDrop IsNot Nothing AndAlso Not Double.IsNaN(AirPressureDrop.Value) Then
            technicalProperties.Add(CreateTechnicalProperty(
                TechnicalPropertyType.AirPressureDrop,
                TechnicalPropertyTypeDiscriminator.Auto,
                "Pressure drop",
                AirPressureDrop.Value,
                clsUnits.eUnit.PressureLossesPa))
        End If

        If SoundPowerLevel IsNot Nothing AndAlso Not Double.IsNaN(SoundPowerLevel.Value) Then
            technicalProperties.Add(CreateTechnicalProperty(
                TechnicalPropertyType.SoundPowerLevelLWA,
                TechnicalPropertyTypeDiscriminator.Auto,
                "Sound power level",
                SoundPowerLevel.Value,
                clsUnits.eUnit.NoiseDecibelDb))
        End If

        If Weight IsNot Nothing AndAlso Not Double.IsNaN(Weight.Value) Then
            technicalProperties.Add(CreateTechnicalProperty(
                CYSADEX.Core.TechnicalPropertyType.Weight,
                CYSADEX.Core.TechnicalPropertyTypeDiscriminator.Auto,
                "Weight",
                Weight.Value,
                clsUnits.eUnit.WeightKg))
        End If

        Return technicalProperties
    End Function

End Class
