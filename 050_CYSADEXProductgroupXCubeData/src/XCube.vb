' Models one ventilation unit type with heat recovery and computes a complete result for a set of
' inputs. The second constructor reads the unit's single database row and builds fans, filters,
' coils, volume-flow class ranges, casing data and the acoustic calculator from it. The first
' constructor takes the ranges and heat recovery from the caller and skips the database. Calculate
' runs the following steps in a fixed order, all filling one XCubeOut: heat recovery, an optional
' preheater, heating and cooling coils, a volume-flow versus pressure-drop check, four fan runs,
' the V, P, SFP and energy classes, the Eurovent class, report data and the eco-design check.
' Several steps read values that earlier steps left on the output or on the caller's input, so the
' order matters.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports System.ComponentModel
Imports System.Runtime.InteropServices.ComTypes
Imports Tools.Interchange
Imports CYSADEX.Data

''' <summary>
''' Typen des WTH-Geräts
''' </summary>
''' <remarks></remarks>

Public Class XCube


#Region "Properties"

    ''' <summary>
    ''' Set only in InitTypeData, which runs first in both constructors. It selects the fans and
    ''' filters, the fixed P3 weight table, the cross-section in GetSpeedOfAir and the polynomial in
    ''' IsInputValidFor.
    ''' </summary>
    Public ReadOnly Property XCubeType As XCubeType
    Public Property VolumeFlowMin() As Double
    Public Property VolumeFlowMax() As Double
    Public Property Weight As Integer
    Public Property StandardVolumeFlow() As Double
    Public Property HeatRecovery() As HeatRecovery
    Public Property FanSupply() As Fan
    Public Property FanExtract() As Fan
    Public Property FilterSupply() As Filter
    Public Property FilterExtract() As Filter
    Private _FilterClassExtract As FilterClass
    Private _FilterClassSupply As FilterClass
    Public Property MaxExternalPressureLost() As Double
    ''' <summary>
    ''' Each class maps to a (lower, upper) pair that both GetDIN13053_V overloads read as lower
    ''' &lt;= flow &lt; upper. The pairs come either from the first constructor's argument or from
    ''' InitVClassRanges. Calculate passes this same dictionary reference on to the output.
    ''' </summary>
    Public ReadOnly Property VClassRanges() As Dictionary(Of VClass, Tuple(Of Double, Double))
    Public Property Size() As XCubeSize
    ''' <summary>
    ''' Stored as text from the database row and copied unchanged into both the supply and the
    ''' extract report data.
    ''' </summary>
    Public Property FilterCount As String
    Public Property ChannelWidth As Double
    Public Property ChannelHeight As Double
    ''' <summary>
    ''' Built only in InitAccousticData, so the first constructor leaves it unset. AddReportData
    ''' runs the fan spectra through it to get the output acoustics.
    ''' </summary>
    Public Property AccousticCalculator() As XCubeAccousticCalculator
    Public Property PWWCoilHeater As PWWCoil
    Public Property PWWCoilCooler As PWWCoil
    ''' <summary>
    ''' The one instance serves the preheater DeltaT and its pressure drop, the preheater coil
    ''' result and the electric heater result. Its Power, NominalVoltage and Current are also copied
    ''' into the report.
    ''' </summary>
    Public Property ElectroCoil() As ElectroCoil
    Private _EuroventEnergyEffClass As Eurovent.EuroventClasses
    Public Property StaticEfficiencyOperatingPoint As Double
    Public Property StaticEfficiencyEU327 As Double

#End Region

#Region "ConstructorDc"

    ''' <summary>
    ''' Used for Wärmerückgewinnung
    ''' </summary>
    ''' <param name="xcubetype"></param>
    ''' <param name="heatrecovery"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal xcubetype As XCubeType, vranges As Dictionary(Of VClass, Tuple(Of Double, Double)), heatrecovery As HeatRecovery, filterClass As FilterClassEnum, deviceDivision As DeviceDivisionEnums)
        ' No database lookup happens on this path, so casing, acoustic and electric-coil values,
        ' Size and Weight keep their defaults. The limits come from the lower bound of V1 and the
        ' upper bound of V4. Example: V1 = (100, 200) and V4 = (500, 650) give VolumeFlowMin 100
        ' and VolumeFlowMax 650. If vranges lacks V1 or V4, the Dictionary indexer throws
        ' KeyNotFoundException.
        InitTypeData(xcubetype, KindOfCoil.None, filterClass, deviceDivision)
        _VClassRanges = vranges
        Me.HeatRecovery = heatrecovery
        Me.VolumeFlowMax = vranges(VClass.V4).Item2
        Me.VolumeFlowMin = vranges(VClass.V1).Item1
    End Sub

    ''' <summary>
    ''' Used for Elektrohietzer
    ''' </summary>
    ''' <param name="xcubetype"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal xcubetype As XCubeType, kindOfHeaterOrCooler As KindOfCoil, filterClass As FilterClassEnum, deviceDivision As DeviceDivisionEnums)
        ' Builds the unit entirely from its database row through InitData. An unknown or
        ' incomplete type surfaces as the XCubeCalculatorException thrown in GetData.
        InitData(xcubetype, kindOfHeaterOrCooler, filterClass, deviceDivision)
    End Sub
#End Region




#Region "Public Methods"

#End Region
#Region "Private Methods"

    Private Sub InitData(type As XCubeType, kindOfHeaterOrCooler As KindOfCoil, filterClass As FilterClassEnum, deviceDivision As DeviceDivisionEnums)
        ' Filled ByRef by GetData. Every later Init step reads this one row.
        Dim entry As XCube_DataCompilationLegacy = Nothing
        ' InitTypeData must come first, because InitCasing reads XCubeType and writes default
        ' power and filter surfaces onto the fans and filters created there. GetData must precede
        ' every step that reads entry.
        InitTypeData(type, kindOfHeaterOrCooler, filterClass, deviceDivision)
        GetData(type, entry)
        InitVClassRanges(entry)
        InitCasing(entry, deviceDivision)
        InitAccousticData(entry)
        ' ElectroCoil was created empty in InitTypeData. Here it receives the database values and
        ' its derived current.
        InitElectroCoil(entry, type)
    End Sub

    Private Sub InitTypeData(XCubeType As XCubeType, kindOfHeaterOrCooler As KindOfCoil, filterClass As FilterClassEnum, deviceDivision As DeviceDivisionEnums)
        ' Both coils are built for every coil kind, None included. The Select below only sets
        ' their DeviceType, so Calculate can always reference PWWCoilHeater and PWWCoilCooler.
        Me.PWWCoilHeater = New PWWCoil(XCubeType, kindOfHeaterOrCooler, CoilUsage.Heating)
        Me.PWWCoilHeater.CoilUsage = CoilUsage.Heating
        Me.PWWCoilCooler = New PWWCoil(XCubeType, kindOfHeaterOrCooler, CoilUsage.Cooling)
        Me.PWWCoilCooler.CoilUsage = CoilUsage.Cooling
        Me.ElectroCoil = New ElectroCoil()

        ' PWW_Modul and PWW_PKW_Modul get module devices. PWW_Duct sets the same duct device on
        ' both coils. Every other kind, electric included, leaves both at DeviceType.None.
        Select Case kindOfHeaterOrCooler
            Case KindOfCoil.PWW_Duct
                PWWCoilHeater.DeviceType = DeviceType.DuctlHeater
                PWWCoilCooler.DeviceType = DeviceType.DuctlHeater
            Case KindOfCoil.PWW_Modul, KindOfCoil.PWW_PKW_Modul
                PWWCoilHeater.DeviceType = DeviceType.ModuleHeater
                PWWCoilCooler.DeviceType = DeviceType.ModuleCooler
            Case Else
                PWWCoilHeater.DeviceType = DeviceType.None
                PWWCoilCooler.DeviceType = DeviceType.None
        End Select


        ' Each listed type gets the same fan product on the supply and extract sides, and the
        ' filter product passed to each fan matches the filter built for it. Example: P1230 and
        ' R1300 share one fan product and F17 filters, while R2000 uses F16.
        Select Case XCubeType
            Case XCubeType.P1230
                FanSupply = New Fan(FanProduct.R14G_2810KR_ES40B_32A31_0314_4_0139, VolumeflowDirection.Supply, FilterProduct.F17, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_2810KR_ES40B_32A31_0314_4_0139, VolumeflowDirection.Extract, FilterProduct.F17, XCubeType)
                FilterSupply = New Filter(FilterProduct.F17)
                FilterExtract = New Filter(FilterProduct.F17)
            Case XCubeType.P1800
                FanSupply = New Fan(FanProduct.R14G_2810KR_ET40B_36C29_0314_4_0193, VolumeflowDirection.Supply, FilterProduct.F18, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_2810KR_ET40B_36C29_0314_4_0193, VolumeflowDirection.Extract, FilterProduct.F18, XCubeType)
                FilterSupply = New Filter(FilterProduct.F18)
                FilterExtract = New Filter(FilterProduct.F18)
            Case XCubeType.P2400
                FanSupply = New Fan(FanProduct.R14G_3111KR_ET40B_37C30_0314_4_0189, VolumeflowDirection.Supply, FilterProduct.F18, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_3111KR_ET40B_37C30_0314_4_0189, VolumeflowDirection.Extract, FilterProduct.F18, XCubeType)
                FilterSupply = New Filter(FilterProduct.F18)
                FilterExtract = New Filter(FilterProduct.F18)
            Case XCubeType.P3600
                FanSupply = New Fan(FanProduct.R14G_3511KR_ET40B_35C28_0314_4_0179, VolumeflowDirection.Supply, FilterProduct.F24, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_3511KR_ET40B_35C28_0314_4_0179, VolumeflowDirection.Extract, FilterProduct.F24, XCubeType)
                FilterSupply = New Filter(FilterProduct.F24)
                FilterExtract = New Filter(FilterProduct.F24)
            Case XCubeType.R1300
                FanSupply = New Fan(FanProduct.R14G_2810KR_ES40B_32A31_0314_4_0139, VolumeflowDirection.Supply, FilterProduct.F17, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_2810KR_ES40B_32A31_0314_4_0139, VolumeflowDirection.Extract, FilterProduct.F17, XCubeType)
                FilterSupply = New Filter(FilterProduct.F17)
                FilterExtract = New Filter(FilterProduct.F17)
            Case XCubeType.R2000
                FanSupply = New Fan(FanProduct.R14G_2810KR_ET40B_36C29_0314_4_0193, VolumeflowDirection.Supply, FilterProduct.F16, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_2810KR_ET40B_36C29_0314_4_0193, VolumeflowDirection.Extract, FilterProduct.F16, XCubeType)
                FilterSupply = New Filter(FilterProduct.F16)
                FilterExtract = New Filter(FilterProduct.F16)
            Case XCubeType.R3000
                FanSupply = New Fan(FanProduct.R14G_3111KR_ET40B_37C30_0314_4_0189, VolumeflowDirection.Supply, FilterProduct.F18, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_3111KR_ET40B_37C30_0314_4_0189, VolumeflowDirection.Extract, FilterProduct.F18, XCubeType)
                FilterSupply = New Filter(FilterProduct.F18)
                FilterExtract = New Filter(FilterProduct.F18)
            Case XCubeType.R4200
                FanSupply = New Fan(FanProduct.R14G_3511KR_ET40B_35C28_0314_4_0179, VolumeflowDirection.Supply, FilterProduct.F19MinusF17, XCubeType)
                FanExtract = New Fan(FanProduct.R14G_3511KR_ET40B_35C28_0314_4_0179, VolumeflowDirection.Extract, FilterProduct.F19MinusF17, XCubeType)
                FilterSupply = New Filter(FilterProduct.F19MinusF17)
                FilterExtract = New Filter(FilterProduct.F19MinusF17)
            Case XCubeType.R5250
                FanSupply = New Fan(FanProduct.R18G_4512KR_ET060B_04A29_0318_4_1061, VolumeflowDirection.Supply, FilterProduct.F19, XCubeType)
                FanExtract = New Fan(FanProduct.R18G_4512KR_ET060B_04A29_0318_4_1061, VolumeflowDirection.Extract, FilterProduct.F19, XCubeType)
                FilterSupply = New Filter(FilterProduct.F19)
                FilterExtract = New Filter(FilterProduct.F19)
        End Select
        ' The caller's filter class is applied after the per-type filters exist and overrides
        ' whatever class the Filter constructor gave them.
        FilterSupply.FilterClass = filterClass
        FilterExtract.FilterClass = filterClass

        _XCubeType = XCubeType
        ' Every instance starts with the same constant limit, whatever its type.
        _MaxExternalPressureLost = XCubeConstants.MaxExternalPressureLost
    End Sub

    Private Shared Sub GetData(xcubetype As XCubeType, ByRef entry As XCube_DataCompilationLegacy)

        ' The row is matched by comparing the casing type column with the enum member's name, for
        ' example "R2000" for XCubeType.R2000.
        Dim condition As IWhereCondition = New EqualCondition(XCube_DataCompilationLegacy.Column.TypGehaeuse, xcubetype.ToString())
        Dim search As IEnumerable(Of XCube_DataCompilationLegacy) = ServiceLocator.Current.GetInstance(Of IXCube_DataCompilationRepository)().Where(condition)

        ' Both a missing row and duplicate rows count as incomplete data. Only exactly one match
        ' lets construction go on.
        If search.Count <> 1 Then
            Throw New XCubeCalculatorException(XCubeExceptionType.DatabaseData, String.Format("Zum Produkt {0} liegen keine vollständigen Informationen in der Datenbank vor.", xcubetype.ToString()))
        End If

        entry = search.Single()
    End Sub

    Private Sub InitVClassRanges(entry As XCube_DataCompilationLegacy)
        ' A fresh dictionary replaces any earlier ranges. The nine classes are added in order V1
        ' to V9.
        _VClassRanges = New Dictionary(Of VClass, Tuple(Of Double, Double))
        With _VClassRanges
            .Add(VClass.V1, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V1_min), Convert.ToDouble(entry.V1_max)))
            .Add(VClass.V2, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V2_min), Convert.ToDouble(entry.V2_max)))
            .Add(VClass.V3, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V3_min), Convert.ToDouble(entry.V3_max)))
            .Add(VClass.V4, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V4_min), Convert.ToDouble(entry.V4_max)))
            .Add(VClass.V5, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V5_min), Convert.ToDouble(entry.V5_max)))
            .Add(VClass.V6, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V6_min), Convert.ToDouble(entry.V6_max)))
            .Add(VClass.V7, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V7_min), Convert.ToDouble(entry.V7_max)))
            .Add(VClass.V8, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V8_min), Convert.ToDouble(entry.V8_max)))
            ' V9 has no upper bound: every flow at or above V9's lower bound falls into V9. As a
            ' result, the "above V9 upper" test in GetDIN13053_V can never succeed for ranges
            ' built here.
            .Add(VClass.V9, New Tuple(Of Double, Double)(Convert.ToDouble(entry.V9_min), Double.MaxValue))
        End With

    End Sub

    Private Sub InitCasing(entry As XCube_DataCompilationLegacy, deviceDivision As DeviceDivisionEnums)
        ' On the database path, these limits come straight from the row's own minimum and maximum
        ' columns rather than from the class ranges, as the first constructor does.
        _StandardVolumeFlow = Convert.ToDouble(entry.Nennluftvolumenstrom)
        _VolumeFlowMin = Convert.ToDouble(entry.V_min)
        _VolumeFlowMax = Convert.ToDouble(entry.V_max)
        ' A unit in one piece (P1) takes the weight from the database, and P3 uses the fixed
        ' table below. Any other division leaves Weight at 0.
        Select Case deviceDivision
            Case DeviceDivisionEnums.P1
                _Weight = entry.Gewicht
            Case DeviceDivisionEnums.P3
                ' This reads the XCubeType property that InitTypeData set before this call. A type
                ' missing from this table leaves Weight at 0.
                Select Case XCubeType
                    Case XCubeType.R1300
                        _Weight = 288
                    Case XCubeType.R2000
                        _Weight = 367
                    Case XCubeType.R3000
                        _Weight = 471
                    Case XCubeType.R4200
                        _Weight = 580
                    Case XCubeType.R5250
                        _Weight = 695
                    Case XCubeType.P1230
                        _Weight = 380
                    Case XCubeType.P1800
                        _Weight = 472
                    Case XCubeType.P2400
                        _Weight = 579
                    Case XCubeType.P3600
                        _Weight = 733
                End Select
        End Select

        _FilterCount = entry.Filteranzahl
        ' The clear height and depth become ChannelHeight and ChannelWidth, which AddReportData
        ' reports as the channel docking dimensions.
        _ChannelHeight = entry.LichteHoehe
        _ChannelWidth = entry.LichteTiefe
        _StaticEfficiencyOperatingPoint = Convert.ToDouble(entry.StaticEfficiencyOperatingPoint)
        _StaticEfficiencyEU327 = Convert.ToDouble(entry.StaticEfficiencyEU327)

        ' Length, depth and height of the casing. Calculate copies this object into the output.
        Size = New XCubeSize(entry.Laenge, entry.Tiefe, entry.Hoehe)

        ' String.Equals is ordinal and case-sensitive, so only the exact text "Rotor" selects the
        ' rotary recovery. Any other value, including different casing, builds a plate recovery.
        ' In both cases this replaces any heat recovery set earlier.
        If entry.WRGArt.Equals("Rotor") Then
            Me.HeatRecovery = New HeatRecoveryRotation(XCubeType, entry.Raddurchmesser)
        Else
            ' The plate type passed on is the TypWRG text without its first two characters,
            ' together with the package width from the row.
            Me.HeatRecovery = New HeatRecoveryPlate(XCubeType, entry.TypWRG.ToString().Substring(2), entry.Paketbreite)

        End If
        ' The row holds one set of nominal fan values, and both fans receive them.
        FanExtract.DefaultPower = entry.Nennleistung
        FanExtract.DefaultVoltage = entry.Nennspannung
        FanExtract.DefaultAmpere = entry.Nennstrom
        FanSupply.DefaultPower = entry.Nennleistung
        FanSupply.DefaultVoltage = entry.Nennspannung
        FanSupply.DefaultAmpere = entry.Nennstrom
        ' The row's total filter area is split evenly between the two sides. Example: 4.8 gives
        ' 2.4 each, and AddReportData adds the halves back to report 4.8 on both sides.
        FilterSupply.Surface = entry.Filterflaeche / 2
        FilterExtract.Surface = entry.Filterflaeche / 2
    End Sub


    Private Sub InitElectroCoil(entry As XCube_DataCompilationLegacy, type As XCubeType)
        ' Each heater value is optional in the row. A missing value leaves the ElectroCoil default
        ' in place instead of overwriting it.
        If (entry.ErhitzerLeistung.HasValue) Then
            Me.ElectroCoil.Power = entry.ErhitzerLeistung.Value
        End If
        If (entry.ErhitzerDruckverlust.HasValue) Then
            Me.ElectroCoil.PressureDrop = entry.ErhitzerDruckverlust.Value
        End If
        If Not String.IsNullOrWhiteSpace(entry.ErhitzerSpannung) Then
            Me.ElectroCoil.NominalVoltage = entry.ErhitzerSpannung
        End If

        ' Current is derived only after power and voltage are set, so it reflects the database
        ' values when they are present.
        Me.ElectroCoil.Current = Me.ElectroCoil.GetCurrent(type)

    End Sub

    ''' <summary>
    ''' Input values flow as follows: heat recovery first, then the coils, which fall back to its
    ''' winter and summer supply air for missing inlet values. The coil pressure drops then go into
    ''' the fan runs and the validity check, and the fan results feed the classes, the Eurovent
    ''' class, the report and the eco-design check. The call writes PreHeaterData.DeltaT,
    ''' PreHeaterData.PressureDrop, AirPressureDropDropHeaterCooler and any cooler inlet defaults
    ''' back onto xcubeinput.
    ''' </summary>
    Public Function Calculate(xcubeinput As XCubeIn) As XCubeOut
        Dim metricShortCut As clsUnits = GetMetricShortCut()
        Trace.WriteLine($" -------Berechne WRG-------")
        Dim heatrecoveryinput As HeatRecoveryIn = New HeatRecoveryIn(xcubeinput, XCubeConstants.AirPressure)
        ' DeltaT is set on PreHeaterData before HeatRecovery.Calculate receives that object at the
        ' next calculation step. This lets the heat recovery see the preheater temperature rise.
        ' The volume flow is first converted through the user's unit settings.
        xcubeinput.PreHeaterData.DeltaT = Me.ElectroCoil.GetHeaterDeltaT(xcubeinput.XcubeType, metricShortCut.Value(xcubeinput.SupplyAirData.Volumeflow, clsUnits.eUnit.eVolumeFlow))
        Trace.WriteLine($"  Daten Vorerhitzer: {Environment.NewLine}{xcubeinput.PreHeaterData}")
        Dim heatrecoveryout As HeatRecoveryOut = HeatRecovery.Calculate(heatrecoveryinput, xcubeinput.PreHeaterData, XCubeType)
        ' Its Winter and Summer supply-air values are the fallback inlet conditions for the heater
        ' and cooler below.
        Dim xcubeout As New XCubeOut(heatrecoveryout)

        'Calculate Preheater
        If xcubeinput.PreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister Then
            ' A second output built from the same heat-recovery result serves as the base for the
            ' preheater pressure drop, independent of the xcubeout fields set here.
            Dim xcubeoutBeforePreHeaterCalculation = New XCubeOut(heatrecoveryout)
            Dim xcubeinputHeater As New XCubeIn(xcubeinput)

            xcubeinputHeater.PwwInHeater.AirInletHumidity = xcubeout.Winter.SupplyAirRelativeHumidity
            xcubeinputHeater.PwwInHeater.AirInletTemperature = xcubeinputHeater.PreHeaterData.TemperatureIn
            xcubeinputHeater.PwwInHeater.AirInletHumidity = xcubeinput.SupplyAirData.RelativeHumidityWinter
            xcubeinputHeater.PwwInHeater.AirOutletTemperature = xcubeinputHeater.PreHeaterData.TemperatureOut
            ' Multiplying l/s by 3.6 gives m³/h. Example: 500 l/s becomes 1800 m³/h.
            xcubeinputHeater.PwwInHeater.AirInletVolume = xcubeinputHeater.SupplyAirData.Volumeflow * 3.6
            xcubeout.PWWOutPreHeater = Me.ElectroCoil.CalculateCoil(xcubeinputHeater.PwwInHeater, xcubeinput.XcubeType)
            Dim pressureDrop As Double = PreHeaterPressureDrop(xcubeinputHeater, xcubeoutBeforePreHeaterCalculation)
            ' The result is stored on the caller's input object, not on a copy.
            xcubeinput.PreHeaterData.PressureDrop = pressureDrop
        End If

        'Calculate Heating
        Dim heatingPressureDrop As Double = 0
        ' Reset to zero, then heating and cooling drops are added in turn, so a reused input
        ' carries no earlier total. The accumulated value sits on xcubeinput when the FanIn
        ' objects are built from it further down.
        xcubeinput.AirPressureDropDropHeaterCooler = 0
        Trace.WriteLine($"{Environment.NewLine} -------Berechne Erhitzer -------")
        CalculateHeatingCoil(xcubeinput, xcubeout)
        If xcubeout.PWWOutHeater IsNot Nothing Then
            ' The heating drop is the coil's air pressure drop. The cooling drop below uses the
            ' dry value instead.
            heatingPressureDrop = xcubeout.PWWOutHeater.AirPressureDrop
            xcubeinput.AirPressureDropDropHeaterCooler = heatingPressureDrop
        End If
        Trace.WriteLine($"    Heating pressure Drop:  {heatingPressureDrop}")

        'Calculate Cooling
        Dim coolingPressureDrop As Double = 0
        Trace.WriteLine($"{Environment.NewLine} -------Berechne Kuehler -------")
        CalculateCoolerCoil(xcubeinput, xcubeout)
        If xcubeout.PWWOutCooler IsNot Nothing Then
            coolingPressureDrop = xcubeout.PWWOutCooler.AirPressureDropDry
            xcubeinput.AirPressureDropDropHeaterCooler += coolingPressureDrop
        End If
        Trace.WriteLine($"    Cooling pressure Drop:  {coolingPressureDrop}")

        'Check Volumeflow and ExternalPressureDrop for Heating and Cooling
        If Not IsVolumeFlowAndPressureDropValid(xcubeinput, heatingPressureDrop + coolingPressureDrop) Then
            Throw New XCubeCalculatorException(XCubeExceptionType.PressureDropTooHigh, "TODO: Externer Druckverlust und Volumenstrom passen beim Erhitzer nicht zueinander.")
        End If
        If Not IsVolumeFlowAndPressureDropValid(xcubeinput, heatingPressureDrop + coolingPressureDrop) Then
            Throw New XCubeCalculatorException(XCubeExceptionType.PressureDropTooHigh, "TODO: Externer Druckverlust und Volumenstrom passen beim Kühler nicht zueinander.")
        End If

        'Calculate Fan Supply
        Trace.WriteLine($" -------Berechne Ventilator Zuluft-------")
        ' The working-point runs supply the shaft power, speed, pressure rise, P class and
        ' acoustics used in the output.
        Dim fanoutSupply As FanOut = GetFanResult(xcubeinput, heatrecoveryout, VolumeflowDirection.Supply, KindOfPressureLost.WorkingPoint)

        'Calculate Fan Extract
        Trace.WriteLine($" -------Berechne Ventilator Abluft-------")
        Dim fanoutExtract As FanOut = GetFanResult(xcubeinput, heatrecoveryout, VolumeflowDirection.Extract, KindOfPressureLost.WorkingPoint)

        'Calculate Fan Supply SFPv
        Trace.WriteLine($" -------Berechne Ventilator Zuluft für SFPv-------")
        ' The starting-point runs feed only the SFPv values and classes and the report's
        ' pressure-at-start entries.
        Dim fanoutSupplySfpV As FanOut = GetFanResult(xcubeinput, heatrecoveryout, VolumeflowDirection.Supply, KindOfPressureLost.StartingPoint)

        'Calculate Fan Extract SFPv
        Trace.WriteLine($" -------Berechne Ventilator Abluft für SFPv-------")
        Dim fanoutExtractSfpV As FanOut = GetFanResult(xcubeinput, heatrecoveryout, VolumeflowDirection.Extract, KindOfPressureLost.StartingPoint)

        'Calculate Class
        Dim PClass As PClass = GetDIN13053_P(fanoutSupply, fanoutExtract)
        ' The unit V class uses the mean of supply and extract flow. The per-side classes use the
        ' single-flow overload.
        Dim VClass As VClass = GetDIN13053_V(xcubeinput.SupplyAirData.Volumeflow, xcubeinput.ExtractAirData.Volumeflow)
        Dim vsupplyclass As VClass = GetDIN13053_V(xcubeinput.SupplyAirData.Volumeflow)
        Dim vextractclass As VClass = GetDIN13053_V(xcubeinput.ExtractAirData.Volumeflow)
        Dim speedOfSupplyAir = GetSpeedOfAir(xcubeinput.SupplyAirData.Volumeflow)
        Dim speedOfExtractAir = GetSpeedOfAir(xcubeinput.ExtractAirData.Volumeflow)

        ' The label is derived from the heat-recovery H class, the unit P class and the mean-flow
        ' V class.
        xcubeout.EnergyLabel = GetEnergyLabel(heatrecoveryout.HClass, PClass, VClass)
        xcubeout.HClass = heatrecoveryout.HClass
        xcubeout.PClass = PClass
        xcubeout.PClassSupply = fanoutSupply.PClass
        xcubeout.PClassExtract = fanoutExtract.PClass
        xcubeout.VClass = VClass
        xcubeout.VSupplyClass = vsupplyclass
        xcubeout.VExtractClass = vextractclass
        ' Shaft power is summed for the total and also kept per side.
        xcubeout.TotalFanPower = fanoutSupply.ShaftPower + fanoutExtract.ShaftPower
        xcubeout.FanPowerSupply = fanoutSupply.ShaftPower
        xcubeout.FanPowerExtract = fanoutExtract.ShaftPower
        xcubeout.FanSpeedSupply = fanoutSupply.FanSpeed
        xcubeout.FanSpeedExtract = fanoutExtract.FanSpeed
        xcubeout.FanPressureIncreaseSupply = fanoutSupply.TotalPressureLost
        xcubeout.FanPressureIncreaseExtract = fanoutExtract.TotalPressureLost
        xcubeout.BackRadiatedHeat = heatrecoveryout.Normed.BackRadiatedHeat
        xcubeout.VClassRanges = VClassRanges
        xcubeout.SpeedOfSupplyAir = speedOfSupplyAir
        xcubeout.SpeedOfExtractAir = speedOfExtractAir
        xcubeout.StandardVolumeFlow = StandardVolumeFlow
        xcubeout.Size = Size

        ' SfpValue takes the larger of the two working-point SFP values, and SfpVValue the larger
        ' of the two starting-point values. The per-side SFPv values are kept unchanged.
        xcubeout.SfpValue = GetSfpValue(fanoutSupply, fanoutExtract)
        xcubeout.SfpVValue = GetSfpValue(fanoutSupplySfpV, fanoutExtractSfpV)
        xcubeout.SfpVSupplyValue = fanoutSupplySfpV.SFPValue
        xcubeout.SfpVExtractValue = fanoutExtractSfpV.SFPValue

        ' Each SFP class is looked up from the same H class paired with one of the four SFP
        ' values.
        xcubeout.SfpClass = CalculateSFPClass(xcubeout.HClass, xcubeout.SfpValue)
        xcubeout.SfpvClass = CalculateSFPClass(xcubeout.HClass, xcubeout.SfpVValue)
        xcubeout.SfpVSupplyClass = CalculateSFPClass(xcubeout.HClass, xcubeout.SfpVSupplyValue)
        xcubeout.SfpVExtractClass = CalculateSFPClass(xcubeout.HClass, xcubeout.SfpVExtractValue)

        xcubeout.TotalWeight = Weight
        ' A fixed number is written, not a calculated one. The frequency results from
        ' AddReportData are stored in separate properties.
        xcubeout.Accoustics = 35
        xcubeout.Summer.SupplyAirCondense = 0
        xcubeout.EnergyEfficiencyValue = heatrecoveryout.EnergyEfficiencyValue
        xcubeout.StaticEfficiencyOperatingPoint = StaticEfficiencyOperatingPoint

        xcubeout.StaticEfficiencyEU327 = StaticEfficiencyEU327

        ' For the R types only, winter supply-air condensate is forced to zero, after summer
        ' condensate was zeroed for every type.
        If Me.XCubeType = XCubeType.R1300 OrElse
                Me.XCubeType = XCubeType.R2000 OrElse
                Me.XCubeType = XCubeType.R3000 OrElse
                Me.XCubeType = XCubeType.R4200 OrElse
                Me.XCubeType = XCubeType.R5250 Then

            xcubeout.Winter.SupplyAirCondense = 0
        End If
        'throw warning if applicable
        If xcubeinput.PreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister Then
            Dim warning As IProductDataWarnings = CheckPreHeaterForWarning(xcubeinput)
            If warning IsNot Nothing Then
                If xcubeout.PWWOutHeater Is Nothing Then
                    Dim outHeaterInit As New CoilOut()
                    xcubeout.PWWOutHeater = outHeaterInit
                End If
                xcubeout.PWWOutHeater.WarningMessage.Add(warning)
            End If
        End If

        ' This runs after all fan and speed fields are on xcubeout, because GetEuroventClass reads
        ' FanPressureIncrease, FanPower and SpeedOf values from it.
        xcubeout.EuroventClass = GetEuroventClass(heatrecoveryinput, heatrecoveryout, xcubeinput, xcubeout, heatingPressureDrop, coolingPressureDrop, fanoutExtract, fanoutSupply)
        ' The heating season counts as selected only when the winter supply temperature is above
        ' 9.0. Example: 5.0 gives False, and 9.5 gives True.
        Dim heatingSeasonSelectedForEurovent As Boolean = heatrecoveryinput.SupplyAirData.TemperatureWinter > 9.0
        Dim mappedClass As EuroventClass = Eurovent.MapToEuroventClass(xcubeout.EuroventClass, heatingSeasonSelectedForEurovent)
        xcubeout.EuroventLabel = mappedClass

        ' Report data must be complete before EcoDesignReqComplied, which passes
        ' ReportData.SupplyData and ExtractData to the SFP calculation.
        AddReportPreHeaterHeaterCoolerData(xcubeinput, xcubeout)

        AddReportData(xcubeout, fanoutExtract, fanoutSupply, fanoutSupplySfpV, fanoutExtractSfpV, speedOfSupplyAir, speedOfExtractAir, heatrecoveryout)
        EcoDesignReqComplied(xcubeinput, heatrecoveryout, xcubeout)

        Return xcubeout
    End Function

    ''' <summary>
    ''' Delegates to Fan.GetSFP and adds only a trace line.
    ''' </summary>
    Private Function CalculateSFPClass(h As HClass, sfpvalue As Double) As SFPClass
        Trace.WriteLine($"  SFP-Klasse mit Eingabe: H-Klasse= {h}; SFP-Wert= {sfpvalue}")
        Return Fan.GetSFP(h, sfpvalue)
    End Function

    ''' <summary>
    ''' Classifies by the mean of both flows. Example: supply 400 and extract 600 give 500, which
    ''' with V3 = (450, 550) results in V3.
    ''' </summary>
    Private Function GetDIN13053_V(volumeflowsupply As Double, volumeflowextract As Double) As VClass
        Trace.WriteLine($"  V-Klasse mit Eingabe: Zuluft= {volumeflowsupply} l/s; Abluft= {volumeflowextract} l/s")
        ' An empty range table yields None without any comparison.
        If (VClassRanges.Count = 0) Then Return VClass.None

        Dim volumeflow As Double = (volumeflowsupply + volumeflowextract) / 2

        Dim result As VClass = VClass.None

        ' A flow below V1's lower bound counts as V1, unless the loop below still finds a matching
        ' range.
        If VClassRanges.ContainsKey(VClass.V1) AndAlso volumeflow < VClassRanges.Item(VClass.V1).Item1 Then
            result = VClass.V1
        End If

        If VClassRanges.ContainsKey(VClass.V9) AndAlso volumeflow > VClassRanges.Item(VClass.V9).Item2 Then
            result = VClass.V9
        End If

        ' Every pair is tested, and the last one whose half-open range holds the flow wins. A flow
        ' at or above V1's lower bound that lies in a gap between ranges keeps the earlier result,
        ' which can be None. Because the bounds are half-open, a flow exactly equal to one class's
        ' upper bound falls into the next class whose lower bound equals it.
        For Each Pair As KeyValuePair(Of VClass, Tuple(Of Double, Double)) In VClassRanges
            If Pair.Value.Item1 <= volumeflow And volumeflow < Pair.Value.Item2 Then
                result = Pair.Key
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Tries each Eurovent class in the order of Eurovent.Classes and returns the first one whose
    ''' reference fan power covers the real fan power. If none does, it returns E. For every
    ''' candidate, both side calculators get the same measured data, and then the class-dependent
    ''' velocity, heat-recovery pressure drop, heat-recovery efficiency and reference power are
    ''' derived for that class.
    ''' </summary>
    Public Function GetEuroventClass(ByVal HeatRecoveryIn As HeatRecoveryIn, ByVal HeatRecoveryOut As HeatRecoveryOut, ByVal XCubeInput As XCubeIn, ByVal xcubeout As XCubeOut, heatingPressureDrop As Double, coolingPressureDrop As Double,
                                            fanoutExtract As FanOut, fanoutSupply As FanOut) As Eurovent.EuroventClasses
        Dim supplyPressureDropOperatingState = HeatRecoveryOut.Winter.SupplyPressureDropOperatingState
        Dim PreHeaterPressureDrop = XCubeInput.PreHeaterData.PressureDrop
        ' Divides the l/s volume flows so that AirFlow becomes m³/s. Example: 1200 l/s gives 1.2.
        Const METRIC_FACTOR_VF = 1000
        Dim PfanRef_supply, PfanRef_extract As Double
        Dim fRef As Double

        Dim FanPressureDropOperatingState = fanoutSupply.PressureLossStartOrWorkingPoint
        Dim externalPressureDrop As Double = XCubeInput.SupplyAirData.ExternalPressureDrop

        Dim supplyEuroventcalculator As New EuroventCalculator
        Dim extractEuroventcalculator As New EuroventCalculator

        Trace.WriteLine($" -------Calculate Eurovent Class-------")

        For Each item As Eurovent.EuroventClassData In Eurovent.Classes

            With supplyEuroventcalculator
                .AirFlow = XCubeInput.SupplyAirData.Volumeflow / METRIC_FACTOR_VF
                ' Internal static pressure is the fan's total pressure rise minus the external
                ' pressure drop the user specified for that side.
                .InternalStaticPressure = xcubeout.FanPressureIncreaseSupply - externalPressureDrop
                .TotalStaticPressure = xcubeout.FanPressureIncreaseSupply
                .PowerInputReal = xcubeout.FanPowerSupply
                .VelocityReal = xcubeout.SpeedOfSupplyAir
                .EfficiencyHRSMassFlowBalanced = HeatRecoveryOut.NormedBalanced.BackRadiatedHeatSupply
                .PressureDropHRReal = HeatRecoveryOut.PressureDropNormedSupply
                .MixingRatio = 0
                .DesignOutdoorTemperature = XCubeInput.PreHeaterData.TemperatureIn
                .ElectricReHeater = False
                ' The class-dependent values are derived only after the real values above are set,
                ' and they change with each candidate class.
                .Velocity = supplyEuroventcalculator.calculateVelocity(item.EuroventClass)

                .HRSPressureDrop = supplyEuroventcalculator.calculateHRPressureDrop(item.EuroventClass, .PressureDropHRReal)
                .HRSefficiency = supplyEuroventcalculator.calculateHREfficiency(item.EuroventClass)
                PfanRef_supply = supplyEuroventcalculator.calculatePrefClass(xcubeout.FanPowerSupply, item.NGref)

            End With

            supplyPressureDropOperatingState = HeatRecoveryOut.Winter.SupplyPressureDropOperatingState
            FanPressureDropOperatingState = fanoutExtract.PressureLossStartOrWorkingPoint
            externalPressureDrop = XCubeInput.ExtractAirData.ExternalPressureDrop
            With extractEuroventcalculator
                .AirFlow = XCubeInput.ExtractAirData.Volumeflow / METRIC_FACTOR_VF
                .InternalStaticPressure = xcubeout.FanPressureIncreaseExtract - externalPressureDrop
                .TotalStaticPressure = xcubeout.FanPressureIncreaseExtract
                .PowerInputReal = xcubeout.FanPowerExtract
                .VelocityReal = xcubeout.SpeedOfExtractAir
                .EfficiencyHRSMassFlowBalanced = HeatRecoveryOut.NormedBalanced.BackRadiatedHeatExtract
                .PressureDropHRReal = HeatRecoveryOut.PressureDropNormedExtract
                .DesignOutdoorTemperature = XCubeInput.PreHeaterData.TemperatureIn
                .Velocity = extractEuroventcalculator.calculateVelocity(item.EuroventClass)
                .HRSPressureDrop = extractEuroventcalculator.calculateHRPressureDrop(item.EuroventClass, .PressureDropHRReal)
                .HRSefficiency = extractEuroventcalculator.calculateHREfficiency(item.EuroventClass)
                PfanRef_extract = extractEuroventcalculator.calculatePrefClass(xcubeout.FanPowerExtract, item.NGref)
            End With

            ' fRef compares the real total fan power with the class's reference total. Example:
            ' real 1.2 + 1.0 = 2.2 and reference 1.3 + 1.1 = 2.4 give about 0.917, so the class
            ' qualifies.
            fRef = (supplyEuroventcalculator.PowerInputReal + extractEuroventcalculator.PowerInputReal) / (PfanRef_supply + PfanRef_extract)

            ' The first qualifying class is returned, so the order of Eurovent.Classes decides
            ' which class wins when several qualify.
            If fRef <= 1 Then
                Trace.WriteLine($"     Evaluated class: {item.EuroventClass.ToString()}, fRef= {fRef}")

                writeTrace("Supply", supplyEuroventcalculator.Velocity, supplyEuroventcalculator.HRSPressureDrop, supplyEuroventcalculator.HRSefficiency,
                                   PfanRef_supply)
                writeTrace("Extract", extractEuroventcalculator.Velocity, extractEuroventcalculator.HRSPressureDrop, extractEuroventcalculator.HRSefficiency,
                                   PfanRef_extract)
                Return item.EuroventClass
            End If
        Next

        ' When Eurovent.Classes is empty, fRef stays 0. The loop body never runs, this trace is
        ' skipped, and E is still returned.
        If Not (fRef <= 1) Then
            Trace.WriteLine($"     fRef= {fRef}; only Class E reached")
            writeTrace("Supply", supplyEuroventcalculator.Velocity, supplyEuroventcalculator.HRSPressureDrop, supplyEuroventcalculator.HRSefficiency,
                               PfanRef_supply)
            writeTrace("Extract", extractEuroventcalculator.Velocity, extractEuroventcalculator.HRSPressureDrop, extractEuroventcalculator.HRSefficiency,
                               PfanRef_extract)
        End If
        Return Eurovent.EuroventClasses.E

    End Function


    ''' <summary>
    ''' Computes the internal SFP of both sides and compares their sum with the 2016 and 2018
    ''' limits. Those limits come from the mean volume flow and the balanced heat-recovery
    ''' efficiency.
    ''' </summary>
    Private Sub EcoDesignReqComplied(xCubeInput As XCubeIn, heatRecoveryOut As HeatRecoveryOut, xcubeout As XCubeOut)
        Dim euroventcalc As New EuroventCalculator
        ' Flow in l/s times 3.6/3600 gives m³/s. Multiplied by the fan pressure rise and divided
        ' by the fan power in watts (kW × 1000), it becomes a fan efficiency ratio. Example: 1000
        ' l/s, 500 Pa and 0.8 kW give 1 × 500 / 800 = 0.625.
        Dim sfpIntSupply = EuroventCalculator.CalculateSfpIntPart(xCubeInput.SupplyAirData.Volumeflow * 3.6 / 3600 * xcubeout.FanPressureIncreaseSupply / (xcubeout.FanPowerSupply * 1000), xcubeout.ReportData.SupplyData)
        Dim sfpIntExtract = EuroventCalculator.CalculateSfpIntPart(xCubeInput.ExtractAirData.Volumeflow * 3.6 / 3600 * xcubeout.FanPressureIncreaseExtract / (xcubeout.FanPowerExtract * 1000), xcubeout.ReportData.ExtractData)
        Dim sfpInt = sfpIntSupply + sfpIntExtract
        ' AirFlow here is the plain mean of both flows as given in the input, without the division
        ' by 1000 used in GetEuroventClass.
        euroventcalc.AirFlow = (xCubeInput.SupplyAirData.Volumeflow + xCubeInput.ExtractAirData.Volumeflow) / 2
        euroventcalc.EfficiencyHRSMassFlowBalanced = heatRecoveryOut.NormedBalanced.BackRadiatedHeat
        euroventcalc.calculateSfpIntLimit()
        ' Compliance means the summed internal SFP does not exceed the limit, and equality counts
        ' as complied.
        xcubeout.EcoDesign2016Complied = sfpInt <= euroventcalc.SfpIntLimit2016
        xcubeout.EcoDesign2018Complied = sfpInt <= euroventcalc.SfpIntLimit2018
        Trace.WriteLine($"     Eco design:  sfpIntSupply = {sfpIntSupply} W/m3/s; sfpIntExtract = {sfpIntExtract} W/m3/s; sfpInt = {sfpInt}")
        Trace.WriteLine($"     Eco design:  2016 complied = {xcubeout.EcoDesign2016Complied}; 2018 complied = {xcubeout.EcoDesign2018Complied}")
    End Sub

    ''' <summary>
    ''' Same classification rules as the two-flow overload, applied to one side's flow without
    ''' averaging.
    ''' </summary>
    Private Function GetDIN13053_V(volumeFlow As Double) As VClass
        If (VClassRanges.Count = 0) Then Return VClass.None
        Dim result As VClass = VClass.None

        If VClassRanges.ContainsKey(VClass.V1) AndAlso volumeFlow < VClassRanges.Item(VClass.V1).Item1 Then
            result = VClass.V1
        End If

        If VClassRanges.ContainsKey(VClass.V9) AndAlso volumeFlow > VClassRanges.Item(VClass.V9).Item2 Then
            result = VClass.V9
        End If

        For Each Pair As KeyValuePair(Of VClass, Tuple(Of Double, Double)) In VClassRanges
            If Pair.Value.Item1 <= volumeFlow And volumeFlow < Pair.Value.Item2 Then
                result = Pair.Key
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Each side gets a FanIn built from the whole input, that side's normed heat-recovery pressure
    ''' drop and the requested pressure point. The result comes from that side's own fan.
    ''' </summary>
    Private Function GetFanResult(xcubeinput As XCubeIn, heatRecoveryOut As HeatRecoveryOut, volumeflowdirection As VolumeflowDirection, kindofpressurelost As KindOfPressureLost) As FanOut
        If volumeflowdirection = volumeflowdirection.Supply Then
            Dim fanInSupply = New FanIn(xcubeinput, heatRecoveryOut.PressureDropNormedSupply, kindofpressurelost)
            Return FanSupply.Calculate(fanInSupply)
        ElseIf volumeflowdirection = volumeflowdirection.Extract Then
            Dim fanInExtract = New FanIn(xcubeinput, heatRecoveryOut.PressureDropNormedExtract, kindofpressurelost)
            Return FanExtract.Calculate(fanInExtract)
        Else
            ' Any direction other than Supply or Extract yields Nothing. Calculate passes only
            ' those two.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the higher of the two P class values. When they are equal, the supply side's value
    ''' is returned.
    ''' </summary>
    Private Function GetDIN13053_P(fanResultSupply As FanOut, fanResultExtract As FanOut) As PClass
        If fanResultSupply.PClass < fanResultExtract.PClass Then
            Return fanResultExtract.PClass
        Else
            Return fanResultSupply.PClass
        End If
    End Function

    ''' <summary>
    ''' The enum values are compared as integers against fixed thresholds. Example: h = 2, p = 3, v
    ''' = 4 fails the A test (v &lt;= 3) but passes the B test (v &lt;= 5), so the result is B.
    ''' </summary>
    Private Function GetEnergyLabel(h As HClass, p As PClass, v As VClass) As EnergyLabel
        If h <= 1 AndAlso p <= 2 AndAlso v <= 2 Then
            Return EnergyLabel.APlus
        ElseIf h <= 2 AndAlso p <= 3 AndAlso v <= 3 Then
            Return EnergyLabel.A
        ElseIf h <= 3 AndAlso p <= 4 AndAlso v <= 5 Then
            Return EnergyLabel.B
        Else
            Return EnergyLabel.None
        End If
    End Function

    ''' <summary>
    ''' Divides the volume flow by 1000 and then by a fixed cross-section for each type. A type not
    ''' listed keeps a section of 0.
    ''' </summary>
    Private Function GetSpeedOfAir(volumeflow As Double) As Double
        Dim crosssection As Double = 0.0
        Select Case Me.XCubeType
            Case XCubeType.P1230
                crosssection = 0.2541
            Case XCubeType.P1800
                crosssection = 0.347
            Case XCubeType.P2400
                crosssection = 0.446
            Case XCubeType.P3600
                crosssection = 0.644
            Case XCubeType.R1300
                crosssection = 0.212
            Case XCubeType.R2000
                crosssection = 0.341
            Case XCubeType.R3000
                crosssection = 0.499
            Case XCubeType.R4200
                crosssection = 0.687
            Case XCubeType.R5250
                crosssection = 0.835
        End Select
        Trace.WriteLine($"  Geschwindigkeit mit Eingabe: Zuluft= {volumeflow} l/s; lichter Schnitt= {crosssection} ")
        ' A zero section returns 0 instead of dividing by zero.
        If (crosssection = 0) Then
            Return 0
        End If

        ' Example: R2000 at 680 l/s gives 0.68 / 0.341 ≈ 1.99.
        Return volumeflow / 1000 / crosssection
    End Function

    ''' <summary>
    ''' Returns the larger SFP value. When both are equal, the extract side's value is returned.
    ''' </summary>
    Private Function GetSfpValue(supply As FanOut, extract As FanOut) As Double
        If supply.SFPValue > extract.SFPValue Then
            Return supply.SFPValue
        Else
            Return extract.SFPValue
        End If
    End Function

    ''' <summary>
    ''' The calculator keeps what Init reads from the row, and AddReportData later uses it for every
    ''' Calculate call.
    ''' </summary>
    Private Sub InitAccousticData(entry As XCube_DataCompilationLegacy)
        _AccousticCalculator = New XCubeAccousticCalculator()
        _AccousticCalculator.Init(entry)
    End Sub

    ''' <summary>
    ''' Converts both flows from l/s to m³/h and checks each side against the type's pressure limit
    ''' curve. Only the supply side also carries the coil pressure drops.
    ''' </summary>
    Private Function IsVolumeFlowAndPressureDropValid(xcubeinput As XCubeIn, pressuredropofdbm As Double) As Boolean
        Dim supplyVolumeFlow As Double = xcubeinput.SupplyAirData.Volumeflow * 3.6
        Dim extractvolumeflow As Double = xcubeinput.ExtractAirData.Volumeflow * 3.6
        Dim externalPressureDropSupply As Double = xcubeinput.SupplyAirData.ExternalPressureDrop
        Dim externalPressureDropExtract As Double = xcubeinput.ExtractAirData.ExternalPressureDrop
        ' Using And rather than AndAlso evaluates both sides. Either side failing makes the unit
        ' invalid.
        Dim result As Boolean = IsInputValidFor(supplyVolumeFlow, externalPressureDropSupply + pressuredropofdbm) And IsInputValidFor(extractvolumeflow, externalPressureDropExtract)
        If (Not result) Then
            Trace.WriteLine($"{Environment.NewLine}XCube {Me.XCubeType} entfernt, da Volumenstrom und ext. Druckverlust nicht der Vorab-Prüfungsformel entsprechen.")
        End If
        Return result
    End Function

    ''' <summary>
    ''' The cubic in the volume flow (m³/h) gives the highest allowed pressure drop for the type
    ''' pair. Example for P1230/R1300 at 1000 m³/h: -278.97 + 776.87 - 973.71 + 1084.81 ≈ 609, so a
    ''' requested drop up to 609 passes.
    ''' </summary>
    Private Function IsInputValidFor(requestedvolumeflow As Double, requestedpressuredrop As Double) As Boolean
        Select Case Me.XCubeType
            Case XCubeType.P1230, XCubeType.R1300
                Return (Math.Pow(requestedvolumeflow, 3) * -2.78968258E-07 + Math.Pow(requestedvolumeflow, 2) * 0.000776865079 - requestedvolumeflow * 0.973706349 + 1084.80952 >= requestedpressuredrop)
            Case XCubeType.P1800, XCubeType.R2000
                Return (Math.Pow(requestedvolumeflow, 3) * -3.5416667E-08 + Math.Pow(requestedvolumeflow, 2) * 0.00005625 - requestedvolumeflow * 0.151833333 + 892 >= requestedpressuredrop)
            Case XCubeType.P2400, XCubeType.R3000
                Return (Math.Pow(requestedvolumeflow, 3) * -4.58553792E-09 - Math.Pow(requestedvolumeflow, 2) * 0.0000671428571 + requestedvolumeflow * 0.138365079 + 913 >= requestedpressuredrop)
            Case XCubeType.P3600, XCubeType.R4200
                Return (Math.Pow(requestedvolumeflow, 3) * -1.29208754E-08 + Math.Pow(requestedvolumeflow, 2) * 0.0000774410774 - requestedvolumeflow * 0.260173401 + 1160.94949 >= requestedpressuredrop)
            Case XCubeType.R5250 '_physikalisch sperren wenn par4
                Return (Math.Pow(requestedvolumeflow, 3) * -4.18507669E-09 + Math.Pow(requestedvolumeflow, 2) * 0.0000268303139 - requestedvolumeflow * 0.136641826 + 1183.45273 >= requestedpressuredrop)
            ' A type not listed is always rejected.
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Calculates the heater from a new XCubeIn built from the input. Missing inlet values fall
    ''' back to the heat recovery's winter supply air. An electric heater with no result throws. A
    ''' PWW heater with no result gets a CoilOut marked as failed that carries an error warning.
    ''' Other coil kinds, or a missing PwwInHeater, leave PWWOutHeater untouched.
    ''' </summary>
    Private Sub CalculateHeatingCoil(xcubeinput As XCubeIn, xcubeout As XCubeOut)
        Dim metricShortCut As clsUnits = GetMetricShortCut()
        Dim translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        'Prepare Input for Heating
        If xcubeinput IsNot Nothing AndAlso xcubeout IsNot Nothing AndAlso xcubeinput.PwwInHeater IsNot Nothing Then
            Dim xcubeinputHeater As New XCubeIn(xcubeinput)
            ' Double.Equals treats NaN as equal to NaN, so this test detects a missing value where
            ' the = operator would always be False.
            If xcubeinputHeater.PwwInHeater.AirInletHumidity.Equals(Double.NaN) Then
                xcubeinputHeater.PwwInHeater.AirInletHumidity = xcubeout.Winter.SupplyAirRelativeHumidity
            End If
            If xcubeinputHeater.PwwInHeater.AirInletTemperature.Equals(Double.NaN) Then
                xcubeinputHeater.PwwInHeater.AirInletTemperature = xcubeout.Winter.SupplyAirTemperature
            End If
            xcubeinputHeater.PwwInHeater.AirInletVolume = xcubeinputHeater.SupplyAirData.Volumeflow * 3.6F
            Trace.WriteLine($"  Eingabe parameter:  {Environment.NewLine}{xcubeinputHeater.PwwInHeater}")
            ' The electric heater uses the shared ElectroCoil and the unit type. The PWW kinds use
            ' PWWCoilHeater.
            If xcubeinputHeater.KindOfHeaterOrCooler = KindOfCoil.electric Then
                xcubeout.PWWOutHeater = Me.ElectroCoil.CalculateCoil(xcubeinputHeater.PwwInHeater, xcubeinput.XcubeType)
                Trace.WriteLine($"   Elekro-Erhitzer Ausgabe:  {Environment.NewLine}{xcubeout.PWWOutHeater}")
                If xcubeout.PWWOutHeater Is Nothing Then
                    Trace.WriteLine($"   Elekro-Erhitzer Ausgabe:  keine Ergebnisse vorhanden")
                    Throw New XCubeCalculatorException(XCubeExceptionType.CoilNotValid, "No electro output")
                End If
            ElseIf xcubeinputHeater.KindOfHeaterOrCooler = KindOfCoil.PWW_Duct Or
            xcubeinputHeater.KindOfHeaterOrCooler = KindOfCoil.PWW_Modul Or
            xcubeinputHeater.KindOfHeaterOrCooler = KindOfCoil.PWW_PKW_Modul Then
                ' A failed PWW result is replaced by a CoilOut with CalculationFailed set, so
                ' later steps can still read an object instead of Nothing.
                Dim warningMessageText As String = String.Empty
                xcubeout.PWWOutHeater = PWWCoilHeater.CalculateCoil(xcubeinputHeater.PwwInHeater)
                If xcubeout.PWWOutHeater Is Nothing Then
                    Trace.WriteLine($"  Erhitzer Ausgabe:  keine Ergebnisse vorhanden")
                    warningMessageText = $"{translate.Translate("Heater calculation not possible")}. {translate.Translate("Please check the specifications")}."
                    xcubeout.PWWOutHeater = New CoilOut()
                    xcubeout.PWWOutHeater.WarningMessage.Add(ProductDataWarning.Create(warningMessageText, "error"))
                    xcubeout.PWWOutHeater.CalculationFailed = True
                    Trace.WriteLine($"   Erhitzer Ausgabe:  keine Ergebnisse vorhanden")
                Else
                    Trace.WriteLine($"   Erhitzer Ausgabe:  {Environment.NewLine}{xcubeout.PWWOutHeater}")
                    ' A maximum of 0 or less is not checked. Example: a maximum of 28 with a
                    ' requested outlet of 30 adds the "can not be reached" warning.
                    If xcubeout.PWWOutHeater.HeatingTemperatureMax > 0 AndAlso xcubeout.PWWOutHeater.HeatingTemperatureMax < xcubeinputHeater.PwwInHeater.AirOutletTemperature Then
                        warningMessageText = String.Format(translate.Translate("Heater air outlet temperature {0} {1} can not be reached"), metricShortCut.DisplayValue(xcubeinputHeater.PwwInHeater.AirOutletTemperature, clsUnits.eUnit.TemperatureRelativ, 1), metricShortCut.Unit(clsUnits.eUnit.TemperatureRelativ))
                        xcubeout.PWWOutHeater.WarningMessage.Add(ProductDataWarning.Create(warningMessageText, "AirOutletTemperature"))
                    End If
                End If
            Else
                ' Any other coil kind does not touch PWWOutHeater, so Calculate keeps the heating
                ' pressure drop at 0.
                Trace.WriteLine($"   Keine Berechnung: kein Erhitzer ausgewählt ")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unlike the heater, this works directly on the caller's PwwInCooler. Missing inlet values are
    ''' replaced with the heat recovery's summer supply air, and those replacements stay on the
    ''' input. A missing result is handled the same way as for the PWW heater.
    ''' </summary>
    Private Sub CalculateCoolerCoil(xcubeinput As XCubeIn, xcubeout As XCubeOut)
        Dim metricShortCut As clsUnits = GetMetricShortCut()
        Dim translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        'Prepare Input for Cooling

        If xcubeinput IsNot Nothing AndAlso xcubeout IsNot Nothing AndAlso xcubeinput.PwwInCooler IsNot Nothing Then
            If xcubeinput.PwwInCooler.AirInletHumidity.Equals(Double.NaN) Then
                xcubeinput.PwwInCooler.AirInletHumidity = xcubeout.Summer.SupplyAirRelativeHumidity
            End If
            If xcubeinput.PwwInCooler.AirInletTemperature.Equals(Double.NaN) Then
                xcubeinput.PwwInCooler.AirInletTemperature = xcubeout.Summer.SupplyAirTemperature
            End If
            ' Sets the coil's air volume in m³/h from the supply flow in l/s.
            xcubeinput.PwwInCooler.AirInletVolume = xcubeinput.SupplyAirData.Volumeflow * 3.6F
            Trace.WriteLine($"  Eingabe parameter:  {Environment.NewLine}{xcubeinput.PwwInCooler}")
            ' The cooler is calculated only when a chiller is selected. Otherwise PWWOutCooler
            ' keeps whatever it held, and the cooling pressure drop stays 0.
            If xcubeinput.ChillerSelection = ChillerSelection.Chiller Then
                xcubeout.PWWOutCooler = PWWCoilCooler.CalculateCoil(xcubeinput.PwwInCooler)
                ' On failure, the flagged CoilOut is stored and the method returns at once.
                If xcubeout.PWWOutCooler Is Nothing Then
                    Trace.WriteLine($"  Kühler Ausgabe:  keine Ergebnisse vorhanden")
                    Dim errorMessageText = $"{translate.Translate("Cooler calculation not possible")}. {translate.Translate("Please check the specifications")}."
                    xcubeout.PWWOutCooler = New CoilOut()
                    xcubeout.PWWOutCooler.WarningMessage.Add(ProductDataWarning.Create(errorMessageText, "error"))
                    xcubeout.PWWOutCooler.CalculationFailed = True
                    Return
                Else
                    Dim warningMessageText As String = String.Empty
                    Trace.WriteLine($"  Kühler Ausgabe:  {Environment.NewLine}{xcubeout.PWWOutCooler}")
                    ' A minimum of 0 or less is not checked. Example: a minimum of 16 with a
                    ' requested outlet of 14 adds the "can not be reached" warning.
                    If xcubeout.PWWOutCooler.CoolingTemperatureMin > 0 AndAlso xcubeout.PWWOutCooler.CoolingTemperatureMin > xcubeinput.PwwInCooler.AirOutletTemperature Then
                        warningMessageText = String.Format(translate.Translate("Cooler air outlet temperature {0} {1} can not be reached"), metricShortCut.DisplayValue(xcubeinput.PwwInCooler.AirOutletTemperature, clsUnits.eUnit.TemperatureRelativ, 1), metricShortCut.Unit(clsUnits.eUnit.TemperatureRelativ))
                        xcubeout.PWWOutCooler.WarningMessage.Add(ProductDataWarning.Create(warningMessageText, "AirOutletTemperature"))
                    End If
                End If

                If xcubeout.PWWOutCooler Is Nothing Then
                    Trace.WriteLine($"   Kühler Ausgabe:  keine Ergebnisse vorhanden")
                    Throw New XCubeCalculatorException(XCubeExceptionType.CoilNotValid, "No pww output")
                End If
            Else
                Trace.WriteLine($"   Keine Berechnung: kein Kühler ausgewählt ")
            End If


        End If
    End Sub

    ''' <summary>
    ''' Runs the four working-point fan spectra through the acoustic calculator, then fills the
    ''' report with fan, filter, channel, speed and heat-recovery efficiency data. The trace of
    ''' xcubeout is written before the report fields are set.
    ''' </summary>
    Private Sub AddReportData(xcubeout As XCubeOut, fanoutExtract As FanOut, fanoutSupply As FanOut, fanoutSupplySfpV As FanOut, fanoutExtractSfpV As FanOut, speedOfSupplyAir As Double, speedOfExtractAir As Double, heatRecoveryOut As HeatRecoveryOut)
        Dim accousticsIn As XCubeAccousticsIn = New XCubeAccousticsIn()
        ' Every spectrum is wrapped in a new AcousticsFrequencies, both on the way into the
        ' calculator and on the way out.
        accousticsIn.FanExtractAcousticsPull = New AcousticsFrequencies(fanoutExtract.AcousticsPull)
        accousticsIn.FanExtractAcousticsPush = New AcousticsFrequencies(fanoutExtract.AcousticsPush)
        accousticsIn.FanSupplyAcousticsPull = New AcousticsFrequencies(fanoutSupply.AcousticsPull)
        accousticsIn.FanSupplyAcousticsPush = New AcousticsFrequencies(fanoutSupply.AcousticsPush)
        Dim accousticsOut As XCubeAccousticsOut = AccousticCalculator.Calculate(accousticsIn)
        xcubeout.AcousticsPullSupplyAir = New AcousticsFrequencies(accousticsOut.FanSupplyAcousticsPull)
        xcubeout.AcousticsPushSupplyAir = New AcousticsFrequencies(accousticsOut.FanSupplyAcousticsPush)
        xcubeout.AcousticsPullExtractAir = New AcousticsFrequencies(accousticsOut.FanExtractAcousticsPull)
        xcubeout.AcousticsPushExtractAir = New AcousticsFrequencies(accousticsOut.FanExtractAcousticsPush)
        xcubeout.AcousticsCaseRadiation = New AcousticsFrequencies(accousticsOut.CaseRadiation)


        Trace.WriteLine($"{Environment.NewLine} XCube-Ergebnis:")
        Trace.WriteLine(xcubeout.ToString())
        ' The total pressure at the working point is reported. The starting-point runs supply only
        ' PressureLostAtStart.
        xcubeout.ReportData.SupplyData.PressureLostTotal = fanoutSupply.TotalPressureLost
        xcubeout.ReportData.ExtractData.PressureLostTotal = fanoutExtract.TotalPressureLost
        ' The fan type is written as the FanProduct enum member name.
        xcubeout.ReportData.SupplyData.FanType = [Enum].GetName(GetType(FanProduct), FanSupply.Product)
        xcubeout.ReportData.ExtractData.FanType = [Enum].GetName(GetType(FanProduct), FanExtract.Product)
        xcubeout.ReportData.SupplyData.PressureLostAtEnd = XCubeConstants.PressureLostAtEndpoint
        xcubeout.ReportData.ExtractData.PressureLostAtEnd = XCubeConstants.PressureLostAtEndpoint
        xcubeout.ReportData.SupplyData.PressureLostAtStart = fanoutSupplySfpV.PressureLossStartOrWorkingPoint
        xcubeout.ReportData.ExtractData.PressureLostAtStart = fanoutExtractSfpV.PressureLossStartOrWorkingPoint
        xcubeout.ReportData.SupplyData.PressureLostAtWorkingPoint = fanoutSupply.PressureLossStartOrWorkingPoint
        xcubeout.ReportData.ExtractData.PressureLostAtWorkingPoint = fanoutExtract.PressureLossStartOrWorkingPoint
        xcubeout.ReportData.SupplyData.FilterCount = FilterCount
        xcubeout.ReportData.ExtractData.FilterCount = FilterCount
        ' Both sides report the sum of the two halves, which equals the row's total filter area.
        xcubeout.ReportData.SupplyData.FilterSurface = FilterSupply.Surface + FilterExtract.Surface
        xcubeout.ReportData.ExtractData.FilterSurface = FilterSupply.Surface + FilterExtract.Surface
        xcubeout.ReportData.SupplyData.EngineAmpere = FanSupply.DefaultAmpere
        xcubeout.ReportData.SupplyData.EnginePower = FanSupply.DefaultPower
        xcubeout.ReportData.SupplyData.EngineVoltage = FanSupply.DefaultVoltage
        xcubeout.ReportData.ExtractData.EngineAmpere = FanExtract.DefaultAmpere
        xcubeout.ReportData.ExtractData.EnginePower = FanExtract.DefaultPower
        xcubeout.ReportData.ExtractData.EngineVoltage = FanExtract.DefaultVoltage
        xcubeout.ReportData.ChannelDockingHeight = ChannelHeight
        xcubeout.ReportData.ChannelDockingWidth = ChannelWidth
        xcubeout.ReportData.SupplyData.SpeedOfAir = speedOfSupplyAir
        xcubeout.ReportData.ExtractData.SpeedOfAir = speedOfExtractAir
        ' The filter class is written as the name of its enum member.
        xcubeout.ReportData.SupplyData.FilterClass = [Enum].GetName(GetType(FilterClass), FilterSupply.FilterClass)
        xcubeout.ReportData.ExtractData.FilterClass = [Enum].GetName(GetType(FilterClass), FilterExtract.FilterClass)
        ' Both the normed and the balanced normed heat-recovery efficiencies are recorded for each
        ' side.
        xcubeout.ReportData.SupplyData.WrgNormedThermalEfficiency = heatRecoveryOut.Normed.BackRadiatedHeatSupply
        xcubeout.ReportData.SupplyData.WrgNormedThermalEfficiencyBallanced = heatRecoveryOut.NormedBalanced.BackRadiatedHeatSupply
        xcubeout.ReportData.ExtractData.WrgNormedThermalEfficiency = heatRecoveryOut.Normed.BackRadiatedHeatExtract
        xcubeout.ReportData.ExtractData.WrgNormedThermalEfficiencyBallanced = heatRecoveryOut.NormedBalanced.BackRadiatedHeatExtract
        xcubeout.ReportData.SupplyData.FanTotalEfficiency = fanoutSupply.TotalEfficiency
        xcubeout.ReportData.ExtractData.FanTotalEfficiency = fanoutExtract.TotalEfficiency
    End Sub


    ' Calc for PreHeaterPressureDrop
    Private Function PreHeaterPressureDrop(xcubeinput As XCubeIn, xcubeout As XCubeOut) As Double
        ' Returns 0 when the input, output or heater input is missing. Otherwise the drop comes
        ' from the ElectroCoil, using the air volume in m³/h that Calculate set before calling.
        If xcubeinput Is Nothing OrElse xcubeout Is Nothing OrElse xcubeinput.PwwInHeater Is Nothing Then
            Return 0
        End If
        Trace.WriteLine($"   {Environment.NewLine}  Berechne Druckverlust VorErhitzer")
        Trace.WriteLine($"   Volumenstrom:  {xcubeinput.PwwInHeater.AirInletVolume} m3/h")
        Return Me.ElectroCoil.GetPressureDrop(xcubeinput.XcubeType, xcubeinput.PwwInHeater.AirInletVolume)
    End Function


    ''' <summary>
    ''' Reads the unit-system shortcut from the unsaved unit settings and builds a new clsUnits from
    ''' it on every call. The value is returned by assigning to the function name.
    ''' </summary>
    Private Shared Function GetMetricShortCut() As clsUnits
        Dim metricShortCut As String = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetUnsavedSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
        Dim UserUnits As New clsUnits(metricShortCut)
        GetMetricShortCut = UserUnits
    End Function

    ''' <summary>
    ''' The reachable outlet is the inlet temperature plus the heater's DeltaT at the current flow.
    ''' Example: an inlet of -15 and a DeltaT of 18.25 give 3.25, which ToEven rounds to 3.2. With a
    ''' requested outlet of 5, a warning results. Otherwise this returns Nothing.
    ''' </summary>
    Private Function CheckPreHeaterForWarning(xcubeinput As XCubeIn) As IProductDataWarnings
        Dim metricShortCut As clsUnits = GetMetricShortCut()
        Dim heaterDeltaT = Me.ElectroCoil.GetHeaterDeltaT(xcubeinput.XcubeType, metricShortCut.Value(xcubeinput.SupplyAirData.Volumeflow, clsUnits.eUnit.eVolumeFlow))
        If (xcubeinput.PreHeaterData.TemperatureIn + heaterDeltaT) < xcubeinput.PreHeaterData.TemperatureOut Then
            Return SetWarningMessage(xcubeinput.PreHeaterData.TemperatureOut, Math.Round((xcubeinput.PreHeaterData.TemperatureIn + heaterDeltaT), 1, MidpointRounding.ToEven))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Both temperatures are shown in the user's units with one decimal. The warning key is
    ''' "AirOutletTemperature", the same key the heater and cooler warnings use.
    ''' </summary>
    Private Function SetWarningMessage(airOutTemp As Double, recheableTemp As Double) As IProductDataWarnings
        Dim metricShortCut As clsUnits = GetMetricShortCut()
        Return ProductDataWarning.Create(String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Preheater air outlet temperature {0} {1} can not be reached. This heater was calculated with {2} {3}"),
                                                           metricShortCut.DisplayValue(airOutTemp, clsUnits.eUnit.TemperatureRelativ, 1),
                                                           metricShortCut.Unit(clsUnits.eUnit.TemperatureRelativ), metricShortCut.DisplayValue(recheableTemp, clsUnits.eUnit.TemperatureRelativ, 1),
                                                           metricShortCut.Unit(clsUnits.eUnit.TemperatureRelativ)),
                                             "AirOutletTemperature")


    End Function

    ''' <summary>
    ''' Adds a preheater section only when a preheater result exists and the preheat register is
    ''' selected. The heater section is added for electric, PWW duct and PWW module coils.
    ''' PWW_PKW_Modul gets the heater section and also a cooler section.
    ''' </summary>
    Private Sub AddReportPreHeaterHeaterCoolerData(xCubeInp As XCubeIn, xcubeout As XCubeOut)
        Dim metricShortCut As clsUnits = GetMetricShortCut()
        If xcubeout.PWWOutPreHeater IsNot Nothing AndAlso xCubeInp.PreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister Then
            Dim preHeaterData As XCubePreHeaterData
            preHeaterData = New XCubePreHeaterData
            preHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister
            preHeaterData.TemperatureIn = xCubeInp.PreHeaterData.TemperatureIn
            preHeaterData.TemperatureOut = xcubeout.PWWOutPreHeater.AirOutTemperature

            ' The preheater power is taken from the temperature rise that was actually reached,
            ' not the requested one. Example: an inlet of -15 and an outlet of 3 give a deltaT of
            ' 18.
            Dim deltaT As Double = xcubeout.PWWOutPreHeater.AirOutTemperature - xCubeInp.PreHeaterData.TemperatureIn
            ' A separate new ElectroCoil computes this power from the type, flow and deltaT,
            ' leaving the shared coil unchanged.
            Dim heaterCoil As New ElectroCoil
            preHeaterData.ElectricalPower = heaterCoil.GetHeaterPower(Me.XCubeType, metricShortCut.Value(xCubeInp.SupplyAirData.Volumeflow, clsUnits.eUnit.eVolumeFlow), deltaT)

            ' The coil's power is divided by 1000 for the report.
            preHeaterData.Power = Me.ElectroCoil.Power / 1000
            preHeaterData.Voltage = Me.ElectroCoil.NominalVoltage
            preHeaterData.Current = Me.ElectroCoil.Current
            preHeaterData.AirInletHumidity = xcubeout.PWWOutPreHeater.AirInletHumidity
            preHeaterData.AirOutHumidity = xcubeout.PWWOutPreHeater.AirOutHumidity
            preHeaterData.PressureDrop = xcubeout.PWWOutPreHeater.AirPressureDrop
            preHeaterData.AirVelocity = xCubeInp.SupplyAirData.Volumeflow
            preHeaterData.ElectricHeaterAirVelocity = xcubeout.PWWOutPreHeater.ElectricHeaterAirVelocity
            xcubeout.ReportData.PreHeaterData = preHeaterData
        End If

        Select Case xCubeInp.KindOfHeaterOrCooler
            Case KindOfCoil.electric, KindOfCoil.PWW_Modul, KindOfCoil.PWW_Duct
                AddReportHeaterData(xCubeInp, xcubeout)
            Case KindOfCoil.PWW_PKW_Modul
                AddReportHeaterData(xCubeInp, xcubeout)

                ' The cooler section is filled only from a successful result. A missing or failed
                ' cooler sets CoolerData to Nothing.
                Dim coilData As New CoilOut
                If xcubeout.PWWOutCooler IsNot Nothing AndAlso
                    xcubeout.PWWOutCooler.CalculationFailed = False Then
                    ' Because CalculateCoolerCoil already replaced NaN inlet values on this same
                    ' input, this usually takes the input value, which then equals the summer
                    ' default.
                    If xCubeInp.PwwInCooler.AirInletTemperature.Equals(Double.NaN) Then
                        coilData.AirInletTemp = xcubeout.PWWOutCooler.AirInletTemp
                    Else
                        coilData.AirInletTemp = xCubeInp.PwwInCooler.AirInletTemperature
                    End If

                    If xCubeInp.PwwInCooler.AirInletHumidity.Equals(Double.NaN) Then
                        coilData.AirInletHumidity = xcubeout.PWWOutCooler.AirInletHumidity
                    Else
                        coilData.AirInletHumidity = xCubeInp.PwwInCooler.AirInletHumidity
                    End If

                    ' The requested outlet temperature from the input is reported, not the one
                    ' from the coil result.
                    coilData.AirOutTemperature = xCubeInp.PwwInCooler.AirOutletTemperature
                    coilData.AirPressureDrop = xcubeout.PWWOutCooler.AirPressureDrop
                    coilData.AirPressureDropDry = xcubeout.PWWOutCooler.AirPressureDropDry
                    coilData.LiquidOutTemperature = xcubeout.PWWOutCooler.LiquidOutTemperature
                    coilData.AirOutHumidity = xcubeout.PWWOutCooler.AirOutHumidity
                    coilData.LiquidVelocity = xcubeout.PWWOutCooler.LiquidVelocity
                    coilData.LiquidVolumeFlow = xcubeout.PWWOutCooler.LiquidVolumeFlow
                    coilData.LiquidPressureDrop = xcubeout.PWWOutCooler.LiquidPressureDrop
                    coilData.Capacity = xcubeout.PWWOutCooler.Capacity
                    coilData.NumberOfRows = xcubeout.PWWOutCooler.NumberOfRows
                    coilData.FinPitch = xcubeout.PWWOutCooler.FinPitch
                    coilData.AirVelocity = xCubeInp.SupplyAirData.Volumeflow
                    xcubeout.ReportData.CoolerData = coilData
                Else
                    xcubeout.ReportData.CoolerData = Nothing
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Relies on PwwInHeater and PWWOutHeater both being set. For the coil kinds that call this,
    ''' CalculateHeatingCoil sets PWWOutHeater, replaces a failed PWW result with a CoilOut, or
    ''' throws for the electric heater, as long as PwwInHeater is present.
    ''' </summary>
    Private Sub AddReportHeaterData(xcubein As XCubeIn, xcubeout As XCubeOut)
        Dim coilData As New CoilOut
        ' The input value is used when present. When it is NaN, the value from the heater result
        ' is used instead.
        If xcubein.PwwInHeater.AirInletTemperature.Equals(Double.NaN) Then
            coilData.AirInletTemp = xcubeout.PWWOutHeater.AirInletTemp
        Else
            coilData.AirInletTemp = xcubein.PwwInHeater.AirInletTemperature
        End If

        If xcubein.PwwInHeater.AirInletHumidity.Equals(Double.NaN) Then
            coilData.AirInletHumidity = xcubeout.PWWOutHeater.AirInletHumidity
        Else
            coilData.AirInletHumidity = xcubein.PwwInHeater.AirInletHumidity
        End If
        coilData.Capacity = xcubeout.PWWOutHeater.Capacity
        ' Electrical data always comes from the shared ElectroCoil, whatever kind of heater was
        ' calculated.
        coilData.Power = Me.ElectroCoil.Power / 1000
        coilData.Voltage = Me.ElectroCoil.NominalVoltage
        coilData.Current = Me.ElectroCoil.Current
        coilData.AirOutTemperature = xcubeout.PWWOutHeater.AirOutTemperature
        coilData.AirOutHumidity = xcubeout.PWWOutHeater.AirOutHumidity
        coilData.AirPressureDrop = xcubeout.PWWOutHeater.AirPressureDrop
        coilData.LiquidOutTemperature = xcubeout.PWWOutHeater.LiquidOutTemperature
        coilData.LiquidVelocity = xcubeout.PWWOutHeater.LiquidVelocity
        coilData.LiquidVolumeFlow = xcubeout.PWWOutHeater.LiquidVolumeFlow
        coilData.LiquidPressureDrop = xcubeout.PWWOutHeater.LiquidPressureDrop
        coilData.NumberOfRows = xcubeout.PWWOutHeater.NumberOfRows
        coilData.FinPitch = xcubeout.PWWOutHeater.FinPitch
        coilData.ElectricHeaterAirVelocity = xcubeout.PWWOutHeater.ElectricHeaterAirVelocity
        ' AirVelocity is set after the object is assigned to the report, so it reaches the same
        ' stored instance.
        xcubeout.ReportData.HeaterData = coilData
        xcubeout.ReportData.HeaterData.AirVelocity = xcubein.SupplyAirData.Volumeflow
    End Sub

    ''' <summary>
    ''' Writes one labelled block per side for the Eurovent trace. Each block shows the
    ''' class-dependent values and the reference power.
    ''' </summary>
    Private Sub writeTrace(part As String, velocity As Double, hrsPressureDrop As Double, hrsEfficiency As Double, prefClass As Double)
        Trace.WriteLine(String.Format("    " & part & " part : "))
        Trace.WriteLine($"     Pressure drop (correction velocity)= {velocity} Pa; HRSPressureDrop= {hrsPressureDrop} Pa; HRSefficiency =  {hrsEfficiency} Pa; PrefClass = {prefClass}")
    End Sub
#End Region

End Class
