' Holds the calculation and production data for one displacement flow diffuser product and exposes
' it to grids, reports and the price calculation through the shared product-data base class. A
' product is built from an order-code string: the constructor parses it, looks up the matching
' aerodynamics row to fill default values and min/max limits, and can then take over the
' user-entered values from a previous instance. Most calculation inputs and results are
' MinMaxValue objects, which InitData gives zero defaults both on construction and before
' data-contract deserialization, so getters do not return Nothing. The profile image is persisted
' only as a byte array and rebuilt lazily on first read.
Imports System.Runtime.Serialization

Imports System.ComponentModel

Imports System.IO

Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Model.Objects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ListPrice

Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models

Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions

Imports CommonServiceLocator

''' <summary>
''' Serialized through both the binary formatter and the data contract serializer, so persisted
''' fields carry DataMember and anything that must not be stored carries NonSerialized.
''' </summary>
<Serializable(), DataContract()>
Public Class DisplacementFlowDiffuserData
    Inherits CYSADEX.Core.ProductData.ProductData

#Region "Declaration"
    ''' <summary>
    ''' The parsed order code; the parameterless constructor leaves it Nothing, so members that read
    ''' through it (Geometrie, GetInitialValues) need one of the string constructors, Update,
    ''' CreateNewOrderCode or the OrderCode setter to have run first.
    ''' </summary>
    <DataMember()>
    Private m_OrderCode As DisplacementFlowDiffuserOrderCode

    ''' <summary>
    ''' Returns a new wrapper around the current order code on every call, so the wrapper always
    ''' reflects the latest m_OrderCode rather than a cached one.
    ''' </summary>
    Public Overrides ReadOnly Property Code As CYSADEX.Core.Model.Positions.ICode
        Get
            Return New OrderCodeWrapper(m_OrderCode)
        End Get
    End Property

    Public Overrides ReadOnly Property PlugInName As String
        Get
            Return "DisplacementFlowDiffuser"
        End Get
    End Property

    ''' <summary>
    ''' A Nothing string is ignored and the current order code is kept; otherwise the new code takes
    ''' over the spigot distances loaded by GetInitialValues so they are not lost when the code
    ''' changes.
    ''' </summary>
    Public Overrides Sub Update(orderCodeAsString As String)
        If Not orderCodeAsString Is Nothing Then
            ' Assigned through the OrderCode property, whose DirectCast stores the instance as the
            ' concrete order-code type.
            OrderCode = New DisplacementFlowDiffuserOrderCode(orderCodeAsString) With {.WidthDistSpigot = m_WidthDistSpigot, .DepthDistSpigot = m_DepthDistSpigot}
        End If
    End Sub

    ' Ab LE 2.2.5 nur noch eine Eigenschaft
    <NonSerialized()>
    Private m_ProfileImage As Drawing.Image
    <DataMember()>
    Private m_Profilearr As Byte()
#End Region

    'ab LE 2.2 --> Dictionary für OCTAVEBAND "Band,dBLevel
    <DataMember()>
    Private m_OctaveBand As Dictionary(Of String, String)

#Region "Constructors"

    ''' <summary>
    ''' Used alone (for example for report data with no order code) it only sets defaults, leaving
    ''' the order code Nothing and skipping the database lookup.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' In der Basisklasse LEProductData wird immer beim Aufruf die Methode GetValuesFromPreviousProduct angestoßen
        ' Somit müssen die Variablen, die dort verwendet werden mögen, existieren
        InitData()
    End Sub

    ''' <summary>
    ''' The order code must be parsed before GetInitialValues, because the lookup reads its series
    ''' and wing-type part.
    ''' </summary>
    Public Sub New(ByVal Ordercode As String)
        Me.New()

        m_OrderCode = New DisplacementFlowDiffuserOrderCode(Ordercode)

        ' Die aus der Datenbank auszulesenden Daten werden nur dann geholt,
        ' wenn auch ein Ordercode vorliegt. Dieser ist bei einer Reportbedienung 
        ' nicht gegeben.
        GetInitialValues()
    End Sub

    ''' <summary>
    ''' Runs the full order-code constructor first, so the database limits are in place before the
    ''' previous product's values overwrite only the current values.
    ''' </summary>
    Public Sub New(ByVal Ordercode As String, ByVal PreviousDataObject As DisplacementFlowDiffuserData)
        Me.New(Ordercode)

        ' Übernahme der Werte, die bei einer Übernahme geändert werden sollen.
        ' Bei Reportaufrufen wird keine vorhergehende Produktinstanz übergeben.
        If PreviousDataObject IsNot Nothing Then GetPreviousValues(PreviousDataObject)

    End Sub
#End Region

    ''' <summary>
    ''' Data-contract deserialization creates the object without running a constructor, so defaults
    ''' are set here first; members present in the stream then replace them, and members absent from
    ''' older data keep these defaults.
    ''' </summary>
    <OnDeserializing()>
    Private Sub OnDeserializing(context As StreamingContext)
        InitData()
    End Sub

    ''' <summary>
    ''' Gives every field a usable starting value: the base-class arrays get one element each (the
    ''' shadowed Dp and LWA setters write element 0), every MinMaxValue starts at 0, one indicator
    ''' per speed starts at 4, and the strategy is Product.
    ''' </summary>
    Private Sub InitData()
        _dp = New Double(0) {}
        _LWA = New Double(0) {}
        _Volumeflow = New MinMaxValue(0)
        m_VolumeflowRoom = New MinMaxValue(0)
        m_SpecificPower = New MinMaxValue(0)
        m_Power = New MinMaxValue(0)
        m_RoomSide1 = New MinMaxValue(0)
        m_RoomSide2 = New MinMaxValue(0)
        m_RoomHeight = New MinMaxValue(0)
        m_ResidentialHeight = New MinMaxValue(0)
        m_SideBySideCalculation = False
        ' Five indicator entries, one for each speed, all starting at 4.
        m_IndicatorValues = New List(Of Integer) From {4, 4, 4, 4, 4}
        m_DeltaT = New MinMaxValue(0)
        m_dp = New MinMaxValue(0)
        m_l02 = New MinMaxValue(0)
        m_LWA = New MinMaxValue(0)
        QuantityForCalculation = 1
        m_tZL = New MinMaxValue(0)
        m_tAL = New MinMaxValue(0)
        m_tB = New MinMaxValue(0)
        m_tR = New MinMaxValue(0)
        m_tRtB = New MinMaxValue(0)
        m_V0 = New MinMaxValue(0)
        m_V1 = New MinMaxValue(0)
        m_V2 = New MinMaxValue(0)
        m_Weight = New MinMaxValue(0)
        m_Strategy = CalculationStrategy.Product
        m_OctaveBand = New Dictionary(Of String, String)()
    End Sub

#Region "Declaration"

    'ab LE 2.2
    'Original Volumeflow NULL dadurch Volumeflow Display von Programm gefüllt
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEXGlobalization.eUnit.VolumeFlow, Precision:=0, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public ReadOnly Property DisplayVolumeflow As String
        Get
            ' Unit system is read from the settings service on every call, so a change of settings
            ' shows up on the next refresh of the grid.
            Dim settings = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
            Dim UnitsSetting = settings.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut
            Dim unit As clsUnits.eUnit

            unit = clsUnits.eUnit.AirVolumeFlow
            ' Displays the room volume flow (m_VolumeflowRoom) in the air-volume-flow unit with no
            ' decimals, not the product volume flow held in the base class.
            Return New clsUnits(UnitsSetting).DisplayValue(m_VolumeflowRoom.Value, unit, 0)
        End Get
    End Property

    ''' <summary>
    ''' Pressure drop kept as a plain double; it is serialized and shown through
    ''' AirPressureDropDisplay.
    ''' </summary>
    <DataMember()>
    Private _AirPressureDrop As Double

    <GridEditable(False)>
    <NumericData(0)>
    Public Property AirPressureDrop As Double
        Get
            Return _AirPressureDrop
        End Get
        Set(Value As Double)
            ' Double.Equals treats NaN as equal to NaN, so assigning NaN over NaN leaves the field
            ' unchanged.
            If Not _AirPressureDrop.Equals(Value) Then
                _AirPressureDrop = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Formats the pressure drop in the user's unit system with zero decimals; the conversion
    ''' happens at display time, so the stored value stays in the calculation unit.
    ''' </summary>
    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=CYSADEXGlobalization.eUnit.PressureDrop, Precision:=0, Type:=GetType(String))>
    Public ReadOnly Property AirPressureDropDisplay As String
        Get
            Dim value = AirPressureDrop
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)

            Dim UnitsSetting = settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut
            Dim unit As clsUnits.eUnit = clsUnits.eUnit.PressureDrop
            Return New clsUnits(UnitsSetting).DisplayValue(value, unit, 0)
        End Get
    End Property

    ''' <summary>
    ''' SchallLeistungspegelLWA8
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", DisplayUnit:=CYSADEXGlobalization.eUnit.SoundPowerLevel, Precision:=0, Type:=GetType(String))>
    <GridEditable(False)>
    <NumericData(0)>
    Public ReadOnly Property DisplayLWA() As String
        Get
            ' Result is never used; the value comes straight from the formatter.
            Dim Value As Double
            Dim Result As String = String.Empty

            ' Reads element 0 of the base sound power array, which InitData sizes to exactly one
            ' element.
            Value = _LWA(0)
            Dim settings = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
            Dim UnitsSetting = settings.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut
            Dim unit As clsUnits.eUnit

            unit = clsUnits.eUnit.Leq
            Return New clsUnits(UnitsSetting).DisplayValue(Value, unit, 0)
        End Get
    End Property

    ''' <summary>
    ''' The read-only properties from here on expose production values that are only filled by
    ''' GetInitialValues from the aerodynamics row; without a matching row they stay 0.
    ''' </summary>
    Public ReadOnly Property BNozzle As Double
        Get
            Return m_BNozzle
        End Get
    End Property

    Public ReadOnly Property DistanceNozzleFrame As Double
        Get
            Return m_DistanceNozzleFrame
        End Get
    End Property

    Public ReadOnly Property HNozzle As Double
        Get
            Return m_HNozzle
        End Get
    End Property

    Public ReadOnly Property InactiveFrameHeight As Double
        Get
            Return m_InactiveFrameHeight
        End Get
    End Property

    Public ReadOnly Property InactiveFrameWidth As Double
        Get
            Return m_InactiveFrameWidth
        End Get
    End Property

    Public ReadOnly Property InactiveNozzleFrameHeight As Double
        Get
            Return m_InactiveNozzleFrameHeight
        End Get
    End Property

    Public ReadOnly Property InactiveNozzleFrameWidth As Double
        Get
            Return m_InactiveNozzleFrameWidth
        End Get
    End Property

    Public ReadOnly Property PerfPlateCrossSec As Double
        Get
            Return m_PerfPlateCrossSec
        End Get
    End Property

    Public ReadOnly Property RootExponent() As Double
        Get
            Return m_RootExponent
        End Get
    End Property

    Public ReadOnly Property WidthDistSpigot As Double
        Get
            Return m_WidthDistSpigot
        End Get
    End Property

    Public ReadOnly Property DepthDistSpigot As Double
        Get
            Return m_DepthDistSpigot
        End Get
    End Property

    '
    ' Fuer jede Geschwindigkeit wird ein Indikator ausgegeben. Daher ist der Indikator hier ein List(Of Integer)
    '
    <DataMember()>
    Private m_IndicatorValues As List(Of Integer)

    ''' <summary>
    ''' The setter stores the caller's list itself, so later changes to that list are visible here.
    ''' </summary>
    Public Property IndicatorValues As List(Of Integer)
        Get
            Return m_IndicatorValues
        End Get
        Set(ByVal value As List(Of Integer))
            m_IndicatorValues = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes straight through to the order code, so it throws a NullReferenceException
    ''' while no order code is set.
    ''' </summary>
    Public Property Geometrie As GeometrieCode
        Get
            Return m_OrderCode.Geometrie
        End Get
        Set(ByVal value As GeometrieCode)
            m_OrderCode.Geometrie = value
        End Set
    End Property

    <DataMember()>
    Private m_DeltaT As MinMaxValue

    Public Property DeltaT As MinMaxValue
        Get
            Return m_DeltaT
        End Get
        Set(ByVal value As MinMaxValue)
            m_DeltaT = value
        End Set
    End Property

    Public ReadOnly Property DisplacementFlowDiffuserOrderCode As DisplacementFlowDiffuserOrderCode
        Get
            Return m_OrderCode
        End Get
    End Property

    <DataMember()>
    Private m_LWA As MinMaxValue

    ''' <summary>
    ''' Shadows the base member so callers get the MinMaxValue; the setter also copies the current
    ''' value into element 0 of the base array, which keeps base-class code that reads the array in
    ''' step. Passing Nothing throws when .Value is read.
    ''' </summary>
    Public Shadows Property LWA As MinMaxValue
        Get
            Return m_LWA
        End Get
        Set(ByVal value As MinMaxValue)
            m_LWA = value
            MyBase.LWA(0) = value.Value
        End Set
    End Property

    Public Overrides Property OrderCode As IOrdercodeBase
        Get
            Return m_OrderCode
        End Get
        Set(value As IOrdercodeBase)
            ' Accepts Nothing, but any other order-code type raises an InvalidCastException.
            m_OrderCode = DirectCast(value, DisplacementFlowDiffuserOrderCode)
        End Set
    End Property

    'Wird nur als Flag für Nachrechnung als Produkt notwendig
    Public ReadOnly Property RoomDataAvailable As Boolean
        Get
            ' True for every strategy except Product and Undefined; for example a room-based
            ' strategy counts as having room data.
            Return ((Strategy <> CalculationStrategy.Product) AndAlso (Strategy <> CalculationStrategy.Undefined))
        End Get
    End Property

    <DataMember()>
    Private m_ResidentialHeight As MinMaxValue

    Public Property ResidentialHeight As MinMaxValue
        Get
            Return m_ResidentialHeight
        End Get
        Set(ByVal value As MinMaxValue)
            m_ResidentialHeight = value
        End Set
    End Property

    <DataMember()>
    Private m_RoomHeight As MinMaxValue

    Public Property RoomHeight As MinMaxValue
        Get
            Return m_RoomHeight
        End Get
        Set(ByVal value As MinMaxValue)
            m_RoomHeight = value
        End Set
    End Property

    <DataMember()>
    Private m_RoomSide1 As MinMaxValue

    Public Property RoomSide1 As MinMaxValue
        Get
            Return m_RoomSide1
        End Get
        Set(ByVal value As MinMaxValue)
            m_RoomSide1 = value
        End Set
    End Property

    <DataMember()>
    Private m_RoomSide2 As MinMaxValue

    Public Property RoomSide2 As MinMaxValue
        Get
            Return m_RoomSide2
        End Get
        Set(ByVal value As MinMaxValue)
            m_RoomSide2 = value
        End Set
    End Property

    <DataMember()>
    Private m_SideBySideCalculation As Boolean

    Public Property SideBySideCalculation As Boolean
        Get
            Return m_SideBySideCalculation
        End Get
        Set(ByVal value As Boolean)
            m_SideBySideCalculation = value
        End Set
    End Property


    ''' <summary>
    ''' Not marked as a data member itself; the value lives in m_Rho, which is serialized and set
    ''' from the air-density setting in GetInitialValues.
    ''' </summary>
    Public Property Rho As Double
        Get
            Return m_Rho
        End Get
        Set(ByVal value As Double)
            m_Rho = value
        End Set
    End Property

    <DataMember()>
    Private m_SpecificPower As MinMaxValue

    Public Property SpecificPower As MinMaxValue
        Get
            Return m_SpecificPower
        End Get
        Set(ByVal value As MinMaxValue)
            m_SpecificPower = value
        End Set
    End Property

    <DataMember()>
    Private m_Power As MinMaxValue

    Public Property Power As MinMaxValue
        Get
            Return m_Power
        End Get
        Set(ByVal value As MinMaxValue)
            m_Power = value
        End Set
    End Property

    <DataMember()>
    Private m_V0 As MinMaxValue

    Public Property V0 As MinMaxValue
        Get
            Return m_V0
        End Get
        Set(ByVal value As MinMaxValue)
            m_V0 = value
        End Set
    End Property

    <DataMember()>
    Private m_V1 As MinMaxValue

    Public Property V1 As MinMaxValue
        Get
            Return m_V1
        End Get
        Set(ByVal value As MinMaxValue)
            m_V1 = value
        End Set
    End Property

    <DataMember()>
    Private m_V2 As MinMaxValue

    Public Property V2 As MinMaxValue
        Get
            Return m_V2
        End Get
        Set(ByVal value As MinMaxValue)
            m_V2 = value
        End Set
    End Property

    ''' <summary>
    ''' Room volume flow is the unit used for this product's volume flow, unlike the air-volume-flow
    ''' unit used in DisplayVolumeflow.
    ''' </summary>
    Public Overrides ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
        Get
            Return clsUnits.eUnit.VolumeFlowRoom
        End Get
    End Property

    <DataMember()>
    Private m_VolumeflowRoom As MinMaxValue

    Public Property VolumeflowRoom As MinMaxValue
        Get
            Return m_VolumeflowRoom
        End Get
        Set(ByVal value As MinMaxValue)
            m_VolumeflowRoom = value
        End Set
    End Property

    <DataMember()>
    Private m_Weight As MinMaxValue

    Public Property Weight As MinMaxValue
        Get
            Return m_Weight
        End Get
        Set(ByVal value As MinMaxValue)
            m_Weight = value
        End Set
    End Property

    <DataMember()>
    Private m_dp As MinMaxValue

    ''' <summary>
    ''' Same pattern as LWA: the setter mirrors the current value into element 0 of the base
    ''' pressure-drop array, which GetTechnicalProperties reports from.
    ''' </summary>
    Public Shadows Property Dp As MinMaxValue
        Get
            Return m_dp
        End Get
        Set(ByVal value As MinMaxValue)
            m_dp = value
            MyBase.Dp(0) = value.Value
        End Set
    End Property

    <DataMember()>
    Private m_Strategy As CalculationStrategy

    ''' <summary>
    ''' Product is the default from InitData and GetInitialValues; GetPreviousValues copies the
    ''' strategy of the previous instance.
    ''' </summary>
    Public Property Strategy As CalculationStrategy
        Get
            Return m_Strategy
        End Get
        Set(ByVal value As CalculationStrategy)
            m_Strategy = value
        End Set
    End Property

    <DataMember()>
    Private m_l02 As MinMaxValue

    'Neuer Wert
    Public Property l02 As MinMaxValue
        Get
            Return m_l02
        End Get
        Set(ByVal value As MinMaxValue)
            m_l02 = value
        End Set
    End Property

    <DataMember()>
    Private m_tAL As MinMaxValue

    Public Property tAL As MinMaxValue
        Get
            Return m_tAL
        End Get
        Set(ByVal value As MinMaxValue)
            m_tAL = value
        End Set
    End Property

    <DataMember()>
    Private m_tB As MinMaxValue

    Public Property tB As MinMaxValue
        Get
            Return m_tB
        End Get
        Set(ByVal value As MinMaxValue)
            m_tB = value
        End Set
    End Property

    <DataMember()>
    Private m_tR As MinMaxValue

    Public Property tR As MinMaxValue
        Get
            Return m_tR
        End Get
        Set(ByVal value As MinMaxValue)
            m_tR = value
        End Set
    End Property

    <DataMember()>
    Private m_tRtB As MinMaxValue

    Public Property tRtB As MinMaxValue
        Get
            Return m_tRtB
        End Get
        Set(ByVal value As MinMaxValue)
            m_tRtB = value
        End Set
    End Property

    <DataMember()>
    Private m_tZL As MinMaxValue

    Public Property tZL As MinMaxValue
        Get
            Return m_tZL
        End Get
        Set(ByVal value As MinMaxValue)
            m_tZL = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in m_NC and reset to 0 by GetInitialValues when a data row is found.
    ''' </summary>
    Public Property NC() As Integer
        Get
            Return m_NC
        End Get
        Set(ByVal value As Integer)
            m_NC = value
        End Set
    End Property

    '''<summary>
    ''' A profile can be set and read and hence change the internal values.
    ''' The profile will be stored as a byte array and on deserialization only.
    ''' bye array will be converted to profileimage
    ''' </summary>
    Public Property ProfileImage As Drawing.Image
        Get
            ' Decodes the bytes once and caches the image; after deserialization the image field
            ' is Nothing, because it is not serialized, so the first read rebuilds it from the
            ' array.
            If (m_ProfileImage Is Nothing And m_Profilearr IsNot Nothing) Then
                ' The stream is not disposed, because a GDI+ Bitmap created from a stream needs
                ' that stream open for the bitmap's whole lifetime.
                Dim memstr As New MemoryStream()
                memstr.Write(m_Profilearr, 0, m_Profilearr.Length)
                memstr.Seek(0, SeekOrigin.Begin)
                m_ProfileImage = New Drawing.Bitmap(memstr)
            End If
            Return m_ProfileImage
        End Get
        Set(ByVal Value As Drawing.Image)
            m_ProfileImage = Value
            ' convert image to byte array and set m_Profilearr
            If (Value IsNot Nothing) Then
                Dim memstr As New MemoryStream()
                ' Encoded in the chart image format so that the stored bytes, not the Image
                ' object, survive serialization.
                Value.Save(memstr, CompatibilityConstants.ChartImageFormat)
                memstr.Seek(0, SeekOrigin.Begin)
                m_Profilearr = memstr.ToArray()
            Else
                ' Clearing the image also clears the byte array, so the getter cannot bring an old
                ' picture back.
                m_Profilearr = Nothing
            End If
        End Set
    End Property


    'ab 2.2 OctaveBand als Dictionary gondern, aber als Value auch Prozent dort speichern, wird später ausgewertet
    Public Property OctaveBand As Dictionary(Of String, String)
        Get
            ' Initialized to an empty dictionary, so readers can enumerate it without a Nothing
            ' check unless a caller sets Nothing.
            Return m_OctaveBand
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            m_OctaveBand = value
        End Set
    End Property

    ''' <summary>
    ''' Overridden only to pass through to the base implementation; the price is stored and computed
    ''' there.
    ''' </summary>
    Public Overrides Property Price() As CYSADEX.Core.IPrice
        Get
            Return MyBase.Price
        End Get
        Set(ByVal value As CYSADEX.Core.IPrice)
            MyBase.Price = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Only the new order-code string is used; the previous code and volume flow are ignored, and
    ''' the spigot distances are carried over just as in Update.
    ''' </summary>
    Public Overrides Sub CreateNewOrderCode(value As String, previousOrdercode As String, VolumeFlow As Double)
        m_OrderCode = New DisplacementFlowDiffuserOrderCode(value) With {.WidthDistSpigot = m_WidthDistSpigot, .DepthDistSpigot = m_DepthDistSpigot}
    End Sub

    ''' <summary>
    ''' This product has no options table, so callers receive Nothing for every target and must
    ''' handle it.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.Calculation) As DataTable
        Return Nothing
    End Function

    ''' <summary>
    ''' Liefert die Detail-Reportklasse.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLLPrintObject() As CYSADEX.Core.ProductData.ProductDataDetailReportBase
        ' Each call builds a new detail-report object around this instance, so the report reads
        ' the current values rather than a snapshot.
        Return New DisplacementFlowDiffuserDetailReport(Me)
    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return GetLLPrintObject()
    End Function

    ''' <summary>
    ''' Builds three text rows (volume flow, total pressure drop and sound power level), each with
    ''' the translated symbol left-padded to three characters, the unit in brackets, both placed in
    ''' columnFormat, then the value formatted in the user's unit system, and ends with a blank
    ''' line.
    ''' </summary>
    Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
        Dim DataText As String = ""
        Dim settings = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim UnitsSetting = settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut
        Dim UnitsFormater As clsUnits = New clsUnits(UnitsSetting)
        Dim trans = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)


        ' Example: the symbol "V" becomes "V  " followed by " [" unit "]", and that label is
        ' formatted through columnFormat before the value is appended.
        DataText = DataText & String.Format(columnFormat, String.Format("{0,-3}", trans.Translate("V")) &
                                    " [" & UnitsFormater.Unit(clsUnits.eUnit.Volumeflow) & "]") & UnitsFormater.DisplayValue(Volumeflow.Value, clsUnits.eUnit.Volumeflow) & vbNewLine
        ' Uses the shadowed MinMaxValue Dp and LWA below, not the base arrays.
        DataText = DataText & String.Format(columnFormat, String.Format("{0,-3}", trans.Translate("Δpt")) &
                                    " [" & UnitsFormater.Unit(clsUnits.eUnit.PressureDrop) & "]") & UnitsFormater.DisplayValue(Dp.Value, clsUnits.eUnit.PressureDrop) & vbNewLine
        DataText = DataText & String.Format(columnFormat, String.Format("{0,-3}", trans.Translate("LWA")) &
                                            " [" & UnitsFormater.Unit(clsUnits.eUnit.Leq) & "]") & UnitsFormater.DisplayValue(LWA.Value, clsUnits.eUnit.Leq) & vbNewLine

        DataText = DataText & vbNewLine
        Return DataText
    End Function


#Region "Production only"

    ''' <summary>
    ''' Fields from here to m_DepthDistSpigot are copied from the aerodynamics row in
    ''' GetInitialValues and are serialized so that a stored product keeps them without a new
    ''' lookup.
    ''' </summary>
    <DataMember()>
    Private m_BNozzle As Double
    <DataMember()>
    Private m_DistanceNozzleFrame As Double
    <DataMember()>
    Private m_HNozzle As Double
    <DataMember()>
    Private m_InactiveFrameHeight As Double
    <DataMember()>
    Private m_InactiveFrameWidth As Double
    <DataMember()>
    Private m_InactiveNozzleFrameHeight As Double
    <DataMember()>
    Private m_InactiveNozzleFrameWidth As Double
    <DataMember()>
    Private m_PerfPlateCrossSec As Double
    <DataMember()>
    Private m_RootExponent As Double
    <DataMember()>
    Private m_WidthDistSpigot As Double
    <DataMember()>
    Private m_DepthDistSpigot As Double

    <DataMember()>
    Private m_NC As Integer
    <DataMember()>
    Private m_Rho As Double

    ''' <summary>
    ''' Nothing needs recalculating here; the override is empty.
    ''' </summary>
    Public Overrides Sub UpdateData()
    End Sub

    Private Sub GetInitialValues()

        ' Prüfung auf Vorhandensein Ordercode darf nicht im Konstruktor erfolgen
        ' Kommt sonst zu Problemen beim Aufruf mit Reportmergedaten, Bei diesen
        ' wird kein Ordercode mitgegeben.
        Dim result As QLD_AeroDynamicsDataLegacy

        ' Looks up the first aerodynamics row whose series matches the order code and whose inlet
        ' type equals the third hyphen-separated segment of the wing-type part; for a part "A-B-C"
        ' that is "C". A part with fewer than three segments makes the index throw an
        ' IndexOutOfRangeException.
        result = Tools.Zalnero.GetLegacy_QLD_AeroDynamicsData(
                                      New AndCondition(New EqualCondition(QLD_AeroDynamicsDataLegacy.Column.Serie, OrderCode.Serie),
                                                       New EqualCondition(QLD_AeroDynamicsDataLegacy.Column.Inlet_type, Split(OrderCode.Part(eOrderCodePart.WingType), "-")(2)))).FirstOrDefault

        ' When no row matches, every field keeps the InitData defaults and only the quantity below
        ' is set.
        If Not result Is Nothing Then

            Dim settings = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsData)
            ' Air density comes from the user settings, not from the data row.
            m_Rho = settings.AirDensity

            m_BNozzle = result.BTeilung
            m_HNozzle = result.HTeilung
            m_DistanceNozzleFrame = result.LB_Dist
            m_InactiveFrameHeight = result.HRand_LB
            m_InactiveFrameWidth = result.BRand_LB
            m_InactiveNozzleFrameHeight = result.HRand_DB
            m_InactiveNozzleFrameWidth = result.BRand_DB
            m_PerfPlateCrossSec = result.LB_FreeCrossSec
            m_RootExponent = result.ExpLWSpigot
            ' Optional columns in the row; a missing spigot distance is treated as 0, and that
            ' value is then passed into new order codes by Update and CreateNewOrderCode.
            If result.WidthDistSpigot.HasValue Then
                m_WidthDistSpigot = result.WidthDistSpigot.Value
            Else
                m_WidthDistSpigot = 0
            End If
            If result.DepthDistSpigot.HasValue Then
                m_DepthDistSpigot = result.DepthDistSpigot.Value
            Else
                m_DepthDistSpigot = 0
            End If

            ' Each MinMaxValue is built from the row's default, minimum and maximum, in that
            ' order, so the default becomes the current value within those limits.
            _Volumeflow = New MinMaxValue(result.V_DEF, result.V_MIN, result.V_MAX)
            m_VolumeflowRoom = New MinMaxValue(result.VRoom_DEF, result.VRoom_MIN, result.VRoom_MAX)
            m_tZL = New MinMaxValue(result.TZL_DEF, result.TZL_MIN, result.TZL_MAX)
            m_tAL = New MinMaxValue(result.TAL_DEF, result.TAL_MIN, result.TAL_MAX)
            m_tB = New MinMaxValue(0)
            m_tR = New MinMaxValue(result.TR_DEF, result.TR_MIN, result.TR_MAX)
            m_tRtB = New MinMaxValue(result.trtb_DEF, result.trtb_MIN, result.trtb_MAX)
            m_SpecificPower = New MinMaxValue(result.q_DEF, result.q_MIN, result.q_MAX)
            m_Power = New MinMaxValue(0)
            m_RoomSide1 = New MinMaxValue(result.RoomSide1_DEF, result.RoomSide1_MIN, result.RoomSide1_MAX)
            m_RoomSide2 = New MinMaxValue(result.RoomSide2_DEF, result.RoomSide2_MIN, result.RoomSide2_MAX)
            m_RoomHeight = New MinMaxValue(result.RoomHeight_DEF, result.RoomHeight_MIN, result.RoomHeight_MAX)
            ' Residential height limits come from the settings rather than the row, so they are
            ' the same for every series.
            m_ResidentialHeight = New MinMaxValue(settings.ResidentialHeight, settings.ResidentialHeightMinValue, settings.ResidentialHeightMaxValue)
            ' Results and user inputs without a row-based default are reset to zero here, and the
            ' indicators to 4, just as InitData does.
            m_IndicatorValues = New List(Of Integer) From {4, 4, 4, 4, 4}
            m_DeltaT = New MinMaxValue(0)
            m_dp = New MinMaxValue(0)
            m_l02 = New MinMaxValue(0)
            m_LWA = New MinMaxValue(0)
            m_V0 = New MinMaxValue(0)
            m_V1 = New MinMaxValue(0)
            m_V2 = New MinMaxValue(0)
            m_Weight = New MinMaxValue(0)

            m_NC = 0
            m_SideBySideCalculation = False
            QuantityForCalculation = 1
            'Könnte auf Default gesetzt werden
            m_Strategy = CalculationStrategy.Product

        End If


        ' Die Aufruflänge wird dann in der Preisberechnung herangezogen
        _Quantity = 1
    End Sub

    ''' <summary>
    ''' Takes over only the current values of the room geometry, volume flows, the five temperature
    ''' values and the specific power, plus the strategy; the limits from this product's own row
    ''' stay unchanged. Results such as pressure drop, sound power, power and Delta T are not
    ''' copied, so they have to be recalculated.
    ''' </summary>
    Private Sub GetPreviousValues(ByVal PreviousDataObject As DisplacementFlowDiffuserData)

        ' The constructor already checks for Nothing; this guard keeps the method safe to call on
        ' its own.
        If PreviousDataObject Is Nothing Then Exit Sub

        m_RoomSide1.Value = PreviousDataObject.RoomSide1.Value
        m_RoomSide2.Value = PreviousDataObject.RoomSide2.Value
        m_RoomHeight.Value = PreviousDataObject.RoomHeight.Value
        m_Strategy = PreviousDataObject.Strategy
        ' Volumeflow is the base-class property backed by _Volumeflow, whose limits
        ' GetInitialValues set from the row.
        Volumeflow.Value = PreviousDataObject.Volumeflow.Value
        m_VolumeflowRoom.Value = PreviousDataObject.VolumeflowRoom.Value
        m_tZL.Value = PreviousDataObject.tZL.Value
        m_tAL.Value = PreviousDataObject.tAL.Value
        m_tRtB.Value = PreviousDataObject.tRtB.Value
        m_tR.Value = PreviousDataObject.tR.Value
        m_SpecificPower.Value = PreviousDataObject.SpecificPower.Value
    End Sub

    ''' <summary>
    ''' Collects the values for the technical-properties list: the volume flow only when it exists
    ''' and is not NaN, then the pressure-drop and sound-power entries built by the base helper from
    ''' the base arrays, which the shadowed Dp and LWA setters fill.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As System.Collections.Generic.IList(Of CYSADEX.Core.ITechnicalProperty)
        Dim Result As New List(Of CYSADEX.Core.ITechnicalProperty)

        If _Volumeflow IsNot Nothing AndAlso Not Double.IsNaN(_Volumeflow.Value) Then
            Result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.Value, Nothing, "Volumeflow", _Volumeflow.Value, clsUnits.eUnit.Volumeflow))
        End If

        Result.AddRange(CreateTechnicalPropertiesLegacy(TechnicalPropertyType.Pressure, "Pressure drop", _dp, clsUnits.eUnit.PressureDrop))
        Result.AddRange(CreateTechnicalPropertiesLegacy(TechnicalPropertyType.SoundPower, "Sound power level", _LWA, clsUnits.eUnit.Leq))

        Return Result
    End Function

#End Region


End Class
