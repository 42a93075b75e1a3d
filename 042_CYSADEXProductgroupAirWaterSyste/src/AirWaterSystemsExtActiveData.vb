' Holds the inputs and results of an air-water system product selection and turns them into grid
' text, a printable report, an options table and a product data text. Inputs are MinMaxValue
' fields with defaults. Results are plain doubles that are set from outside, and everything is
' serialized through its DataMember fields. The Display properties and the text, options and
' report methods resolve their services from ServiceLocator.Current on every call, so a locator
' must be configured before they are used. OrderCode, inherited from AbstractProductData, decides
' which photo keys are valid and which option, nozzle and ACB rows appear, and Operation decides
' which of the cooling and heating columns get filled.
#Region "Imports"

Imports System.Runtime.Serialization
Imports Tools.Interchange
Imports Tools.Mathematics.Geometry
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Dispatcher
Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Utilities
Imports CYSADEX.Utilities.Extensions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Model.Positions
Imports CommonServiceLocator


#End Region

''' <summary>
''' Only members marked DataMember are serialized. DataContractSerializer does not run constructors
''' or field initializers, so a deserialized instance takes its values from the stream, not from the
''' defaults below.
''' </summary>
<DataContract()>
Public Class AirWaterSystemsExtActiveData
    Inherits AbstractProductData

    ''' <summary>
    ''' Several names share one value: C, Cooling and CooledDown are 1; H and Heating are 2; CH,
    ''' CoolingHeating and Both are 3. A Select Case on eOperation.C therefore also matches Cooling
    ''' and CooledDown, and GetProductDataText handles only these three numbers.
    ''' </summary>
    Public Enum eOperation
        C = 1
        H = 2
        CH = 3
        Cooling = C
        Heating = H
        CoolingHeating = CH
        Both = CH
        CooledDown = C
    End Enum

    ''' <summary>
    ''' Two values with four names each: VolumeFlowWaterConst, Vwater_konst, Q and
    ''' CalculateWithVolumeFlow are 0; DeltaTWaterConst, DeltaT_konst, V and CalculateWithDeltaT are
    ''' 1. Within this class the strategy is only stored and returned.
    ''' </summary>
    Public Enum eStrategy
        VolumeFlowWaterConst = 0
        DeltaTWaterConst = 1
        Vwater_konst = VolumeFlowWaterConst
        DeltaT_konst = DeltaTWaterConst
        Q = VolumeFlowWaterConst
        V = DeltaTWaterConst
        CalculateWithVolumeFlow = VolumeFlowWaterConst
        CalculateWithDeltaT = DeltaTWaterConst
    End Enum

    ''' <summary>
    ''' The numeric value is the angle in degrees, and GetProductDataText prints it directly: Thirty
    ''' gives 30 and FourteenFive gives 45. Each Angle_ name aliases the same number.
    ''' </summary>
    Public Enum eACB
        Zero = 0
        Fifteen = 15
        Thirty = 30
        FourteenFive = 45
        Angle_0 = Zero
        Angle_15 = Fifteen
        Angle_30 = Thirty
        Angle_45 = FourteenFive
    End Enum

#Region "properties"
    ''' <summary>
    ''' Input values with defaults. Each MinMaxValue is built from three numbers, and in every
    ''' initializer here the first lies within the span of the other two. The exception is the
    ''' primary air volume flow, which starts as NaN instead of a number.
    ''' </summary>
    <DataMember()> Private _PrimaryAirVolumeFlow As MinMaxValue = New MinMaxValue(Double.NaN, 30, 300)
    <DataMember()> Private _DistanceA As MinMaxValue = New MinMaxValue(3, 1, 6)
    <DataMember()> Private _DistanceH1 As MinMaxValue = New MinMaxValue(2, 0.8, 2)
    <DataMember()> Private _DistanceX As MinMaxValue = New MinMaxValue(2, 1.0, 4)
    <DataMember()> Private _PrimaryAirTemperatureCooling As MinMaxValue = New MinMaxValue(16, 12, 24)
    <DataMember()> Private _WaterSupplyTemperatureCooling As MinMaxValue = New MinMaxValue(15, 10, 20)
    <DataMember()> Private _ReferenceTemperatureCooling As MinMaxValue = New MinMaxValue(26, 18, 30)
    <DataMember()> Private _RelativeHumidityCooling As MinMaxValue = New MinMaxValue(50, 25, 75)
    <DataMember()> Private _PrimaryAirTemperatureHeating As MinMaxValue = New MinMaxValue(24, 12, 24)
    <DataMember()> Private _WaterSupplyTemperatureHeating As MinMaxValue = New MinMaxValue(50, 35, 90)
    <DataMember()> Private _ReferenceTemperatureHeating As MinMaxValue = New MinMaxValue(22, 19, 27)
    <DataMember()> Private _RelativeHumidityHeating As MinMaxValue = New MinMaxValue(50, 25, 75)
    <DataMember()> Private _WaterVolumeFlowCooling As MinMaxValue = New MinMaxValue(150, 30, 300)
    <DataMember()> Private _WaterVolumeFlowHeating As MinMaxValue = New MinMaxValue(200, 30, 300)
    <DataMember()> Private _DeltaTWaterCooling As MinMaxValue = New MinMaxValue(4.5, 0.1, 8)
    ''' <summary>
    ''' The heating water temperature difference is kept on the negative side: the default is -10,
    ''' within -20 to -0.1, while the cooling counterpart runs from 0.1 to 8.
    ''' </summary>
    <DataMember()> Private _DeltaTWaterHeating As MinMaxValue = New MinMaxValue(-10, -20, -0.1)
    <DataMember()> Private _operation As eOperation = eOperation.C
    <DataMember()> Private _Strategy As eStrategy = eStrategy.VolumeFlowWaterConst
    ''' <summary>
    ''' Nozzle code. GetProductDataText only writes a nozzle row for DA, DB or DS, so the default S1
    ''' adds no row.
    ''' </summary>
    <DataMember()> Private _Nozzle As String = "S1"
    <DataMember()> Private _ACB As eACB = eACB.Zero

    ''' <summary>
    ''' Result values, stored exactly as assigned. This class performs no calculation on them and
    ''' only formats them for the grid, the text table and the report.
    ''' </summary>
    <DataMember()> Private _AirVelocityH1 As Double
    <DataMember()> Private _AirVelocityL As Double
    <DataMember()> Private _DeltaTH1 As Double
    <DataMember()> Private _DeltaTL As Double
    <DataMember()> Private _AirPressureDrop As Double
    <DataMember()> Private _ARatedSoundPowerLevel As Double
    <DataMember()> Private _NCRatedSoundPowerLevel As Double
    <DataMember()> Private _PowerTotalCooling As Double
    <DataMember()> Private _PowerWaterCooling As Double
    <DataMember()> Private _DeltaPWaterCooling As Double
    <DataMember()> Private _PowerTotalHeating As Double
    <DataMember()> Private _PowerWaterHeating As Double
    <DataMember()> Private _DeltaPWaterHeating As Double
    <DataMember()> Private _TDewRoint As Double
    ''' <summary>
    ''' Starts as an empty list, so a freshly constructed instance returns a list rather than
    ''' Nothing. The setter can still replace it with any list, including Nothing.
    ''' </summary>
    <DataMember()> Private _Warnings As New List(Of IAirWaterSystemsExtWarning)

    ''' <summary>
    ''' Hands the order code and plug-in name to AbstractProductData. OrderCode, used by the photo,
    ''' options and text methods, comes from the base class.
    ''' </summary>
    Public Sub New(orderCode As ICode, plugInName As String)
        MyBase.new(orderCode, plugInName)
    End Sub

#End Region

#Region "PlannerProperties"

    ''' <summary>
    ''' Stores the calculation strategy, which defaults to VolumeFlowWaterConst (0).
    ''' </summary>
    Public Property Strategie As eStrategy
        Get
            Return _Strategy
        End Get
        Set(value As eStrategy)
            _Strategy = value
        End Set
    End Property

    ''' <summary>
    ''' Formats PrimaryAirVolumeFlow.Value for the grid in the user's unit system with no decimals.
    ''' The settings are fetched on each read, so a changed unit system appears the next time the
    ''' grid asks. An unset NaN default is passed to DisplayValue as it is.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", Type:=GetType(String), DisplayUnit:=clsUnits.eUnit.AirVolumeFlow, Precision:=0)>
    <NumericData(True, 0)>
    Public ReadOnly Property DisplayVolumeflow() As String
        Get
            Dim Value As Double = PrimaryAirVolumeFlow.Value
            Dim container = ServiceLocator.Current

            Dim settingsService = container.GetInstance(Of ISettingsService)()
            Dim settingsDataUnits = settingsService.GetSettings(Of SettingsUnitsData)()

            Dim Units As New clsUnits(settingsDataUnits.SystemOfUnitsShortCut)

            Return Units.DisplayValue(Value, clsUnits.eUnit.AirVolumeFlow, 0)
        End Get
    End Property

    Public Property PrimaryAirVolumeFlow As MinMaxValue
        Get
            Return _PrimaryAirVolumeFlow
        End Get
        Set(value As MinMaxValue)
            _PrimaryAirVolumeFlow = value
        End Set
    End Property

    Public Property DistanceA As MinMaxValue
        Get
            Return _DistanceA
        End Get
        Set(value As MinMaxValue)
            _DistanceA = value
        End Set
    End Property

    Public Property DistanceH1 As MinMaxValue
        Get
            Return _DistanceH1
        End Get
        Set(value As MinMaxValue)
            _DistanceH1 = value
        End Set
    End Property

    ''' <summary>
    ''' Derived on each read and not serialized: horizontal distance X plus height H1. With the
    ''' defaults this is 2 + 2 = 4, and changing either input changes it.
    ''' </summary>
    Public ReadOnly Property DistanceL() As Double
        Get
            Return _DistanceX.Value + _DistanceH1.Value
        End Get
    End Property
    Public Property DistanceX As MinMaxValue
        Get
            Return _DistanceX
        End Get
        Set(value As MinMaxValue)
            _DistanceX = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the velocity at H1 with two decimals. AirVelocityL has no grid column and appears only
    ''' in GetProductDataText.
    ''' </summary>
    <GridBrowsable("Air velocity", DisplayName:="Air velocity", Type:=GetType(String), DisplayUnit:=clsUnits.eUnit.AirVelocity, Precision:=2)>
    <GridEditable(False)>
    <NumericData(2)>
    Public ReadOnly Property DisplayAirVelocity() As String
        Get
            Dim Value As Double = AirVelocityH1
            Dim container = ServiceLocator.Current

            Dim settingsService = container.GetInstance(Of ISettingsService)()
            Dim settingsDataUnits = settingsService.GetSettings(Of SettingsUnitsData)()

            Dim Units As New clsUnits(settingsDataUnits.SystemOfUnitsShortCut)

            Return Units.DisplayValue(Value, clsUnits.eUnit.AirVelocity, 2)
        End Get
    End Property
    Public Property AirVelocityH1 As Double
        Get
            Return _AirVelocityH1
        End Get
        Set(value As Double)
            _AirVelocityH1 = value
        End Set
    End Property

    Public Property AirVelocityL As Double
        Get
            Return _AirVelocityL
        End Get
        Set(value As Double)
            _AirVelocityL = value
        End Set
    End Property

    Public Property DeltaTH1 As Double
        Get
            Return _DeltaTH1
        End Get
        Set(value As Double)
            _DeltaTH1 = value
        End Set
    End Property

    Public Property DeltaTL As Double
        Get
            Return _DeltaTL
        End Get
        Set(value As Double)
            _DeltaTL = value
        End Set
    End Property

    ''' <summary>
    ''' Pressure drop in the user's air pressure unit, formatted with zero decimals.
    ''' </summary>
    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", Type:=GetType(String), DisplayUnit:=clsUnits.eUnit.AirPressure, Precision:=0)>
    <GridEditable(False)>
    <NumericData(False, 0)>
    Public ReadOnly Property DisplayAirPressureDrop() As String
        Get
            Dim Value As Double = AirPressureDrop
            Dim container = ServiceLocator.Current

            Dim settingsService = container.GetInstance(Of ISettingsService)()
            Dim settingsDataUnits = settingsService.GetSettings(Of SettingsUnitsData)()

            Dim Units As New clsUnits(settingsDataUnits.SystemOfUnitsShortCut)

            Return Units.DisplayValue(Value, clsUnits.eUnit.AirPressure, 0)
        End Get
    End Property
    Public Property AirPressureDrop As Double
        Get
            Return _AirPressureDrop
        End Get
        Set(value As Double)
            _AirPressureDrop = value
        End Set
    End Property

    ''' <summary>
    ''' Only the A-rated level gets a grid column. In this class, the NC-rated level is printed only
    ''' by GetProductDataText.
    ''' </summary>
    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", Type:=GetType(String), DisplayUnit:=clsUnits.eUnit.Decibel, Precision:=2)>
    <GridEditable(False)>
    <NumericData(2)>
    Public ReadOnly Property DisplayLWA() As String
        Get
            Dim Value As Double = ARatedSoundPowerLevel
            Dim container = ServiceLocator.Current

            Dim settingsService = container.GetInstance(Of ISettingsService)()
            Dim settingsDataUnits = settingsService.GetSettings(Of SettingsUnitsData)()

            Dim Units As New clsUnits(settingsDataUnits.SystemOfUnitsShortCut)

            Return Units.DisplayValue(Value, clsUnits.eUnit.Decibel, 2)
        End Get
    End Property
    Public Property ARatedSoundPowerLevel As Double
        Get
            Return _ARatedSoundPowerLevel
        End Get
        Set(value As Double)
            _ARatedSoundPowerLevel = value
        End Set
    End Property
    Public Property NCRatedSoundPowerLevel As Double
        Get
            Return _NCRatedSoundPowerLevel
        End Get
        Set(value As Double)
            _NCRatedSoundPowerLevel = value
        End Set
    End Property

    Public Property Nozzle As String
        Get
            Return _Nozzle
        End Get
        Set(value As String)
            _Nozzle = value
        End Set
    End Property

    Public Property PrimaryAirTemperatureHeating As MinMaxValue
        Get
            Return _PrimaryAirTemperatureHeating
        End Get
        Set(value As MinMaxValue)
            _PrimaryAirTemperatureHeating = value
        End Set
    End Property

    Public Property PrimaryAirTemperatureCooling As MinMaxValue
        Get
            Return _PrimaryAirTemperatureCooling
        End Get
        Set(value As MinMaxValue)
            _PrimaryAirTemperatureCooling = value
        End Set
    End Property

    Public Property WaterSupplyTemperatureCooling As MinMaxValue
        Get
            Return _WaterSupplyTemperatureCooling
        End Get
        Set(value As MinMaxValue)
            _WaterSupplyTemperatureCooling = value
        End Set
    End Property
    Public Property WaterSupplyTemperatureHeating As MinMaxValue
        Get
            Return _WaterSupplyTemperatureHeating
        End Get
        Set(value As MinMaxValue)
            _WaterSupplyTemperatureHeating = value
        End Set
    End Property
    Public Property WaterVolumeFlowCooling As MinMaxValue
        Get
            Return _WaterVolumeFlowCooling
        End Get
        Set(value As MinMaxValue)
            _WaterVolumeFlowCooling = value
        End Set
    End Property
    Public Property WaterVolumeFlowHeating As MinMaxValue
        Get
            Return _WaterVolumeFlowHeating
        End Get
        Set(value As MinMaxValue)
            _WaterVolumeFlowHeating = value
        End Set
    End Property
    Public Property RelativeHumidityCooling As MinMaxValue
        Get
            Return _RelativeHumidityCooling
        End Get
        Set(value As MinMaxValue)
            _RelativeHumidityCooling = value
        End Set
    End Property
    Public Property PowerTotalCooling As Double
        Get
            Return _PowerTotalCooling
        End Get
        Set(value As Double)
            _PowerTotalCooling = value
        End Set
    End Property
    Public Property PowerTotalHeating As Double
        Get
            Return _PowerTotalHeating
        End Get
        Set(value As Double)
            _PowerTotalHeating = value
        End Set
    End Property
    Public Property PowerWaterCooling As Double
        Get
            Return _PowerWaterCooling
        End Get
        Set(value As Double)
            _PowerWaterCooling = value
        End Set
    End Property
    Public Property PowerWaterHeating As Double
        Get
            Return _PowerWaterHeating
        End Get
        Set(value As Double)
            _PowerWaterHeating = value
        End Set
    End Property
    Public Property DeltaPWaterCooling As Double
        Get
            Return _DeltaPWaterCooling
        End Get
        Set(value As Double)
            _DeltaPWaterCooling = value
        End Set
    End Property

    Public Property DeltaPWaterHeating As Double
        Get
            Return _DeltaPWaterHeating
        End Get
        Set(value As Double)
            _DeltaPWaterHeating = value
        End Set
    End Property
    ''' <summary>
    ''' Dew point result. GetProductDataText prints it in the cooling column only, including in
    ''' combined cooling and heating operation.
    ''' </summary>
    Public Property TDewRoint As Double
        Get
            Return _TDewRoint
        End Get
        Set(value As Double)
            _TDewRoint = value
        End Set
    End Property

    Public Property ReferenceTemperatureCooling As MinMaxValue
        Get
            Return _ReferenceTemperatureCooling
        End Get
        Set(value As MinMaxValue)
            _ReferenceTemperatureCooling = value
        End Set
    End Property

    Public Property ReferenceTemperatureHeating As MinMaxValue
        Get
            Return _ReferenceTemperatureHeating
        End Get
        Set(value As MinMaxValue)
            _ReferenceTemperatureHeating = value
        End Set
    End Property
    Public Property RelativeHumidityHeating As MinMaxValue
        Get
            Return _RelativeHumidityHeating
        End Get
        Set(value As MinMaxValue)
            _RelativeHumidityHeating = value
        End Set
    End Property

    Public Property DeltaTWaterCooling As MinMaxValue
        Get
            Return _DeltaTWaterCooling
        End Get
        Set(value As MinMaxValue)
            _DeltaTWaterCooling = value
        End Set
    End Property

    Public Property DeltaTWaterHeating As MinMaxValue
        Get
            Return _DeltaTWaterHeating
        End Get
        Set(value As MinMaxValue)
            _DeltaTWaterHeating = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses which performance block GetProductDataText writes; defaults to C (cooling).
    ''' </summary>
    Public Property Operation() As eOperation
        Get
            Return _operation
        End Get
        Set(value As eOperation)
            _operation = value
        End Set
    End Property

    Public Property CoolingMode As Integer
        Get
        End Get
        Set(value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Printed by GetProductDataText only when option 01 of part 04 presents LE.
    ''' </summary>
    Public Property ACB() As eACB
        Get
            Return _ACB
        End Get
        Set(value As eACB)
            _ACB = value
        End Set
    End Property

    Public Property Warnings As List(Of IAirWaterSystemsExtWarning)
        Get
            Return _Warnings
        End Get
        Set(value As List(Of IAirWaterSystemsExtWarning))
            _Warnings = value
        End Set
    End Property
#End Region

#Region "methods"

    ''' <summary>
    ''' Decides by the suffix of photoKey. Keys ending _Quad are valid only for the square sizes,
    ''' keys ending _Rect only for the rectangular sizes, and any other key follows the media type
    ''' rule at the end. photoKey must not be Nothing, because EndsWith is called on it.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As MediaType) As Boolean

        ' Both size checks read the first option of part 1. For example, with a presentation of
        ' 618x618, a key ending _Quad returns True and one ending _Rect returns False. A
        ' presentation outside both lists rejects both suffixes.
        If photoKey.EndsWith("_Quad") Then
            Return New String() {
                "593x593",
                "598x598",
                "618x618",
                "623x623"
                }.Contains(OrderCode.GetPart(1).GetOption(0).CurrentPresentation)

        ElseIf photoKey.EndsWith("_Rect") Then
            Return New String() {
                "1193x593",
                "1198x598",
                "1243x618",
                "1248x623"
                }.Contains(OrderCode.GetPart(1).GetOption(0).CurrentPresentation)

        Else
            ' Any media type other than Image passes regardless of the key. An image passes only
            ' when its key equals GetProductPhotoKey.
            Return phototype <> MediaType.Image OrElse photoKey = GetProductPhotoKey()
        End If
    End Function

    ''' <summary>
    ''' Returns OrderCode.Serie, the first entry of the array, as the key that an image must match
    ''' in IsPhotoKeyValid.
    ''' </summary>
    Private Function GetProductPhotoKey() As String
        Dim validImageNames = New String() {
                OrderCode.Serie,
                OrderCode.GetPart("01").GetOption("01").CurrentPresentation,
                OrderCode.GetPart("01").GetOption("02").CurrentPresentation
            }
        Return validImageNames(0)
    End Function

    ''' <summary>
    ''' Returns a detail report for this instance, passing it the settings and translating services
    ''' resolved from ServiceLocator.Current.
    ''' </summary>
    Public Overrides Function GetPrintObject() As Object

        Dim container = ServiceLocator.Current
        Dim settingsService = container.GetInstance(Of ISettingsService)()
        Dim translatingService = container.GetInstance(Of ITranslatingService)()

        Return New AirWaterSystemsExtActiveDetailReport(Me, settingsService, translatingService)
    End Function

    ''' <summary>
    ''' Lists every visible option of the order code with a translated title, presentation and
    ''' signature title, one row per option.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim optionsTable = CreateEmptyOptionsTable()

        For Each part In OrderCode.GetParts()
            ' Hidden parts contribute no rows, whatever the state of their options.
            If (part.AccessState = AccessState.Invisible) Then Continue For
            For Each [option] In part.GetOptions()
                ' Options are skipped when they have no current signature, a hidden signature or
                ' an empty presentation. The Nothing test comes first and OrElse short-circuits,
                ' so the later tests never read a missing signature.
                If [option].CurrentSignature Is Nothing OrElse
               [option].CurrentSignature.State = AccessStateSignature.Invisible OrElse
                   String.IsNullOrEmpty([option].CurrentSignature.Presentation) Then Continue For

                Dim title = translatingService.Translate([option].Title)
                Dim presentation = translatingService.Translate([option].CurrentSignature.Presentation)
                Dim signatureTitle = translatingService.Translate([option].CurrentSignature.Title)

                ' Clears the signature title when its translation equals the translated
                ' presentation, so the same text is not shown twice. For example, presentation DA
                ' with signature title DA leaves the third cell empty.
                If (signatureTitle = presentation) Then
                    signatureTitle = String.Empty
                End If

                ' Values are added by position, so their order must match the columns of the table
                ' that CreateEmptyOptionsTable returns. The last value is always 0.
                optionsTable.Rows.Add(title, presentation, signatureTitle, 0)
            Next
        Next
        Return optionsTable
    End Function

    ''' <summary>
    ''' Builds a three-column table of description, cooling value and heating value. It translates
    ''' every label, formats every value with its unit in the user's unit system, then renders the
    ''' table as plain text or HTML. Rows that use fewer cells fill the rest with empty strings, so
    ''' every row has exactly three values.
    ''' </summary>
    Public Overrides Function GetProductDataText(html As Boolean) As String
        Dim container = ServiceLocator.Current
        Dim settingsService = container.GetInstance(Of ISettingsService)()
        Dim settingsDataUnits = settingsService.GetSettings(Of SettingsUnitsData)()
        Dim Units = New clsUnits(settingsDataUnits.SystemOfUnitsShortCut)

        Dim translatingService = container.GetInstance(Of ITranslatingService)()

        Dim t = New DataTable()
        ' Type.GetType with the full name resolves to String, so all three columns hold
        ' preformatted text rather than numbers.
        t.Columns.Add("Description", Type.GetType("System.String"))
        t.Columns.Add("ValueCooling", Type.GetType("System.String"))
        t.Columns.Add("ValueHeating", Type.GetType("System.String"))

        With Units
            t.Rows.Add(translatingService.Translate("Primary Air Volumeflow") & " (VPr)", .valueWithUnitsToString(PrimaryAirVolumeFlow.Value, clsUnits.eUnit.VolumeFlow, " "), String.Empty)

            ' A nozzle row appears only when option 03 of part 01 presents DA. Within that, a
            ' Nozzle of DA, DB or DS picks the label, and any other code adds no row.
            If (OrderCode.GetPart("01").GetOption("03").CurrentPresentation = "DA") Then
                Select Case Me.Nozzle
                    Case "DA"
                        t.Rows.Add(translatingService.Translate("Nozzle"), translatingService.Translate("both nozzle open") & " (DA)", String.Empty)
                    Case "DB"
                        t.Rows.Add(translatingService.Translate("Nozzle"), translatingService.Translate("large nozzle open") & " (DB)", String.Empty)
                    Case "DS"
                        t.Rows.Add(translatingService.Translate("Nozzle"), translatingService.Translate("small nozzle open") & " (DS)", String.Empty)
                End Select
            End If

            If (OrderCode.GetPart("04").GetOption("01").CurrentPresentation = "LE") Then
                ' CInt turns the enum into its angle, so eACB.FourteenFive prints as 45° and Zero
                ' as 0°.
                t.Rows.Add(translatingService.Translate("ACB"), String.Format("{0}°", CStr(CInt(ACB))), String.Empty)
            End If
            ' Air velocity and temperature difference are listed for H1 and then for L, all in the
            ' cooling column whatever the operation.
            t.Rows.Add(translatingService.Translate("Air velocity") & " (vH1)", .valueWithUnitsToString(AirVelocityH1, clsUnits.eUnit.AirVelocity, " "), String.Empty)
            t.Rows.Add(translatingService.Translate("Temperature difference") & " (ΔTH1)", .valueWithUnitsToString(DeltaTH1, clsUnits.eUnit.TemperaturDifference, " "), String.Empty)

            t.Rows.Add(translatingService.Translate("Air velocity") & " (vL)", .valueWithUnitsToString(AirVelocityL, clsUnits.eUnit.AirVelocity, " "), String.Empty)
            t.Rows.Add(translatingService.Translate("Temperature difference") & " (ΔTL)", .valueWithUnitsToString(DeltaTL, clsUnits.eUnit.TemperaturDifference, " "), String.Empty)
            ' A blank row separates the air data from the performance block.
            t.Rows.Add(String.Empty, String.Empty, String.Empty)


            ' C fills only the cooling column, H only the heating column, and CH fills both side
            ' by side. The CH block repeats the C rows, takes its heating cells from the H values
            ' and leaves the heating dew point blank. Any other operation value writes no
            ' performance block, so two blank rows follow each other before the acoustic data.
            Select Case Operation
                Case eOperation.C
                    t.Rows.Add(translatingService.Translate("Performance data"), translatingService.Translate("Cooling"), String.Empty)
                    t.Rows.Add(translatingService.Translate("Temperatur primary air") & " (tVPr)", .valueWithUnitsToString(PrimaryAirTemperatureCooling.Value, clsUnits.eUnit.Temperatur, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Temperatur water supply") & " (tWS)", .valueWithUnitsToString(WaterSupplyTemperatureCooling.Value, clsUnits.eUnit.Temperatur, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Water volume flow") & " (VW)", .valueWithUnitsToString(WaterVolumeFlowCooling.Value, clsUnits.eUnit.WaterVolumeFlow, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Reference temperature") & " (tR)", .valueWithUnitsToString(ReferenceTemperatureCooling.Value, clsUnits.eUnit.Temperatur, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Humidity") & " (φ)", .valueWithUnitsToString(RelativeHumidityCooling.Value, clsUnits.eUnit.Humidity, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Total thermal capacity") & " (Qges.)", .valueWithUnitsToString(PowerTotalCooling, clsUnits.eUnit.Power, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Water capacity") & " (Qsec.)", .valueWithUnitsToString(PowerWaterCooling, clsUnits.eUnit.Power, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Water pressure drop") & " (ΔpW)", .valueWithUnitsToString(DeltaPWaterCooling, clsUnits.eUnit.WaterPressure, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Water return temperature") & " (tWR)", .valueWithUnitsToString(DeltaTWaterCooling.Value, clsUnits.eUnit.TemperaturDifference, " "), String.Empty)
                    t.Rows.Add(translatingService.Translate("Dew point") & " (tTau.)", .valueWithUnitsToString(TDewRoint, clsUnits.eUnit.Temperatur, " "), String.Empty)

                Case eOperation.H
                    t.Rows.Add(translatingService.Translate("Performance data"), String.Empty, translatingService.Translate("Heating"))
                    t.Rows.Add(translatingService.Translate("Temperatur primary air") & " (tVPr)", String.Empty, .valueWithUnitsToString(PrimaryAirTemperatureHeating.Value, clsUnits.eUnit.Temperatur, " "))
                    t.Rows.Add(translatingService.Translate("Temperatur water supply") & " (tWS)", String.Empty, .valueWithUnitsToString(WaterSupplyTemperatureHeating.Value, clsUnits.eUnit.Temperatur, " "))
                    t.Rows.Add(translatingService.Translate("Water volume flow") & " (VW)", String.Empty, .valueWithUnitsToString(WaterVolumeFlowHeating.Value, clsUnits.eUnit.WaterVolumeFlow, " "))
                    t.Rows.Add(translatingService.Translate("Reference temperature") & " (tR)", String.Empty, .valueWithUnitsToString(ReferenceTemperatureHeating.Value, clsUnits.eUnit.Temperatur, " "))
                    t.Rows.Add(translatingService.Translate("Humidity") & " (φ)", String.Empty, .valueWithUnitsToString(RelativeHumidityHeating.Value, clsUnits.eUnit.Humidity, " "))
                    t.Rows.Add(translatingService.Translate("Total thermal capacity") & " (Qges.)", String.Empty, .valueWithUnitsToString(PowerTotalHeating, clsUnits.eUnit.Power, " "))
                    t.Rows.Add(translatingService.Translate("Water capacity") & " (Qsec.)", String.Empty, .valueWithUnitsToString(PowerWaterHeating, clsUnits.eUnit.Power, " "))
                    t.Rows.Add(translatingService.Translate("Water pressure drop") & " (ΔpW)", String.Empty, .valueWithUnitsToString(DeltaPWaterHeating, clsUnits.eUnit.WaterPressure, " "))
                    ' Like the cooling row, this formats DeltaTWater*.Value with the temperature
                    ' difference unit. With the defaults, heating prints -10 and cooling prints
                    ' 4.5 in that unit.
                    t.Rows.Add(translatingService.Translate("Water return temp. diff.") & " (ΔtWR)", String.Empty, .valueWithUnitsToString(DeltaTWaterHeating.Value, clsUnits.eUnit.TemperaturDifference, " "))

                Case eOperation.CH
                    t.Rows.Add(translatingService.Translate("Performance data"), translatingService.Translate("Cooling"), translatingService.Translate("Heating"))
                    t.Rows.Add(translatingService.Translate("Temperatur primary air") & " (tVPr)", .valueWithUnitsToString(PrimaryAirTemperatureCooling.Value, clsUnits.eUnit.Temperatur, " "), .valueWithUnitsToString(PrimaryAirTemperatureHeating.Value, clsUnits.eUnit.Temperatur, " "))
                    t.Rows.Add(translatingService.Translate("Temperatur water supply") & " (tWS)", .valueWithUnitsToString(WaterSupplyTemperatureCooling.Value, clsUnits.eUnit.Temperatur, " "), .valueWithUnitsToString(WaterSupplyTemperatureHeating.Value, clsUnits.eUnit.Temperatur, " "))
                    t.Rows.Add(translatingService.Translate("Water volume flow") & " (VW)", .valueWithUnitsToString(WaterVolumeFlowCooling.Value, clsUnits.eUnit.WaterVolumeFlow, " "), .valueWithUnitsToString(WaterVolumeFlowHeating.Value, clsUnits.eUnit.WaterVolumeFlow, " "))
                    t.Rows.Add(translatingService.Translate("Reference temperature") & " (tR)", .valueWithUnitsToString(ReferenceTemperatureCooling.Value, clsUnits.eUnit.Temperatur, " "), .valueWithUnitsToString(ReferenceTemperatureHeating.Value, clsUnits.eUnit.Temperatur, " "))
                    t.Rows.Add(translatingService.Translate("Humidity") & " (φ)", .valueWithUnitsToString(RelativeHumidityCooling.Value, clsUnits.eUnit.Humidity, " "), .valueWithUnitsToString(RelativeHumidityHeating.Value, clsUnits.eUnit.Humidity, " "))
                    t.Rows.Add(translatingService.Translate("Total thermal capacity") & " (Qges.)", .valueWithUnitsToString(PowerTotalCooling, clsUnits.eUnit.Power, " "), .valueWithUnitsToString(PowerTotalHeating, clsUnits.eUnit.Power, " "))
                    t.Rows.Add(translatingService.Translate("Water capacity") & " (Qsec.)", .valueWithUnitsToString(PowerWaterCooling, clsUnits.eUnit.Power, " "), .valueWithUnitsToString(PowerWaterHeating, clsUnits.eUnit.Power, " "))
                    t.Rows.Add(translatingService.Translate("Water pressure drop") & " (ΔpW)", .valueWithUnitsToString(DeltaPWaterCooling, clsUnits.eUnit.WaterPressure, " "), .valueWithUnitsToString(DeltaPWaterHeating, clsUnits.eUnit.WaterPressure, " "))
                    t.Rows.Add(translatingService.Translate("Water return temperature") & " (tWR)", .valueWithUnitsToString(DeltaTWaterCooling.Value, clsUnits.eUnit.TemperaturDifference, " "), .valueWithUnitsToString(DeltaTWaterHeating.Value, clsUnits.eUnit.TemperaturDifference, " "))
                    t.Rows.Add(translatingService.Translate("Dew point") & " (tTau.)", .valueWithUnitsToString(TDewRoint, clsUnits.eUnit.Temperatur, " "), String.Empty)

            End Select

            ' A blank row separates the performance block from the acoustic data.
            t.Rows.Add(String.Empty, String.Empty, String.Empty)
            ' The acoustic rows sit in the cooling column for every operation and leave the
            ' heating cells empty.
            t.Rows.Add(translatingService.Translate("Acoustic Data"), String.Empty, String.Empty)
            t.Rows.Add(translatingService.Translate("Δpt"), .valueWithUnitsToString(AirPressureDrop, clsUnits.eUnit.AirPressure, " "), String.Empty)
            t.Rows.Add(translatingService.Translate("LWA"), .valueWithUnitsToString(ARatedSoundPowerLevel, clsUnits.eUnit.Decibel, " "), String.Empty)
            t.Rows.Add(translatingService.Translate("LWNC"), .valueWithUnitsToString(NCRatedSoundPowerLevel, clsUnits.eUnit.Decibel, " "), String.Empty)
        End With

        ' The html flag is passed through to AsTextTable, which chooses between HTML and plain
        ' text output.
        Return t.AsTextTable(html)
    End Function

#End Region

End Class
