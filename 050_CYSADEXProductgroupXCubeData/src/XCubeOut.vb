' Collects the results of a unit calculation: heat-recovery seasons, energy and Eurovent classes,
' fan figures, size, acoustics and coil results. The constructor fills only the summer and winter
' seasons, the message and the heat-recovery part of ReportData from a HeatRecoveryOut. Every
' other property keeps its default until a caller assigns it. VClassRanges copies whatever
' dictionary it is given, and ToString renders a subset of the properties as an indented text
' block.
Imports CYSADEX.Core.Forms


Public Class XCubeOut

    ''' <summary>
    ''' The backing field starts as Nothing and stays so until a non-null dictionary is assigned.
    ''' </summary>
    Private _VClassRanges As Dictionary(Of VClass, Tuple(Of Double, Double))
    Public Property VClassRanges As Dictionary(Of VClass, Tuple(Of Double, Double))
        Get
            Return _VClassRanges
        End Get
        Set(value As Dictionary(Of VClass, Tuple(Of Double, Double)))
            ' Assigning Nothing is ignored and keeps the previous dictionary. Otherwise a new
            ' dictionary with new tuples is built, so later changes to the caller's dictionary
            ' don't show here. The getter, though, hands out the internal dictionary itself.
            If value IsNot Nothing Then
                _VClassRanges = New Dictionary(Of VClass, Tuple(Of Double, Double))
                For Each kvp As KeyValuePair(Of VClass, Tuple(Of Double, Double)) In value
                    _VClassRanges.Add(kvp.Key, New Tuple(Of Double, Double)(kvp.Value.Item1, kvp.Value.Item2))
                Next
            End If
        End Set
    End Property


    ''' <summary>
    ''' Built in the constructor from the matching season of the HeatRecoveryOut.
    ''' </summary>
    Public Property Summer As HeatRecoveryOutSeason

    Public Property Winter As HeatRecoveryOutSeason

    Public Property EnergyLabel As EnergyLabel

    Public Property EuroventLabel As EuroventClass


    Public Property HClass As HClass

    Public Property PClass As PClass
    Public Property PClassSupply As PClass
    Public Property PClassExtract As PClass

    ''' <summary>
    ''' This is the overall value, next to separate supply and extract values; the same enum serves
    ''' as the key of VClassRanges.
    ''' </summary>
    Public Property VClass As VClass
    Public Property VSupplyClass As VClass
    Public Property VExtractClass As VClass

    Public Property TotalFanPower As Double

    Public Property FanPowerSupply As Double

    Public Property FanPowerExtract As Double

    Public Property FanSpeedSupply As Double

    Public Property FanSpeedExtract As Double

    Public Property FanPressureIncreaseSupply As Double

    Public Property FanPressureIncreaseExtract As Double

    ''' <summary>
    ''' ettl/(1-q)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BackRadiatedHeat As Double


    ''' <summary>
    ''' Geschwindigkeit der Zuluft
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SpeedOfSupplyAir As Double

    ''' <summary>
    ''' Counterpart of SpeedOfSupplyAir for the extract side; ToString does not print it.
    ''' </summary>
    Public Property SpeedOfExtractAir As Double

    ''' <summary>
    ''' [m³/h]
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StandardVolumeFlow As Double

    ''' <summary>
    ''' Gesamtgewicht
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TotalWeight As Double

    ''' <summary>
    ''' Größe: Länge, Breite und Höhe
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Size As XCubeSize

    Public Property Accoustics As Double

    ''' <summary>
    ''' SFP Class Geräte
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SfpClass As SFPClass
    Public Property SfpvClass As SFPClass
    Public Property SfpVSupplyClass As SFPClass
    Public Property SfpVExtractClass As SFPClass

    Public Property SfpVValue As Double

    Public Property SfpVSupplyValue As Double
    Public Property SfpVExtractValue As Double

    Public Property SfpValue As Double


    ''' <summary>
    ''' Copied from HeatRecoveryOut.Message in the constructor.
    ''' </summary>
    Public Property Message As String

    ''' <summary>
    ''' Akustik Euorventklasse Zuluft, Abstrahlung am Gerätegehäuse
    ''' </summary>
    Public Property AcousticsPushSupplyAir As AcousticsFrequencies

    ''' <summary>
    ''' Akustik Euorventklasse Zuluft, Abstrahlung am Gerätegehäuse l
    ''' </summary>
    Public Property AcousticsPullSupplyAir As AcousticsFrequencies

    ''' <summary>
    ''' Akustik Euorventklasse Abluft, Abstrahlung am Gerätegehäuse
    ''' </summary>
    Public Property AcousticsPushExtractAir As AcousticsFrequencies


    ''' <summary>
    ''' Akustik Euorventklasse Abluft, Abstrahlung am Gerätegehäuse l
    ''' </summary>
    Public Property AcousticsPullExtractAir As AcousticsFrequencies


    ''' <summary>
    ''' Akustik Euorventklasse KorpusAbstrahlung
    ''' </summary>
    Public Property AcousticsCaseRadiation As AcousticsFrequencies

    ''' <summary>
    ''' Created in the constructor with the heat-recovery pressure drops and normed efficiencies
    ''' already filled.
    ''' </summary>
    Public Property ReportData As Calculator.ReportData

    ''' <summary>
    ''' These have the type that DBMAltecImporter.Calculate returns. It returns Nothing when no
    ''' calculation was possible, and for DLL code 100 a CoilOut holding only a limit temperature.
    ''' </summary>
    Public Property PWWOutHeater As CoilOut

    Public Property PWWOutCooler As CoilOut
    Public Property PWWOutPreHeater As CoilOut



    ''' <summary>
    ''' Skalarer Wert für Bilanzierung der EnergyEfficiencyClass im ESCO Modul
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EnergyEfficiencyValue As Double


    ''' <summary>
    ''' Separate from EuroventLabel, which has its own type; ToString prints only this one.
    ''' </summary>
    Public Property EuroventClass As Eurovent.EuroventClasses


    Public Property EcoDesign2016Complied As Boolean


    Public Property EcoDesign2018Complied As Boolean

    ''' <summary>
    ''' Statische Effizienz Betriebspunkt
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StaticEfficiencyOperatingPoint As Double



    ''' <summary>
    ''' Statische Effizienz EU327
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StaticEfficiencyEU327 As Double


    ''' <summary>
    ''' heatrecoveryout and its Summer and Winter must not be Nothing, since they are dereferenced
    ''' without checks.
    ''' </summary>
    Public Sub New(ByVal heatrecoveryout As HeatRecoveryOut)

        Summer = New HeatRecoveryOutSeason(heatrecoveryout.Summer)
        Winter = New HeatRecoveryOutSeason(heatrecoveryout.Winter)

        Message = heatrecoveryout.Message

        ReportData = New Calculator.ReportData()
        ReportData.ExtractData.WrgPressureDropNormed = heatrecoveryout.PressureDropNormedExtract
        ReportData.SupplyData.WrgPressureDropNormed = heatrecoveryout.PressureDropNormedSupply
        ' Supply and extract get the same summer BackRadiatedHeat as normed efficiency, while the
        ' balanced values use the side-specific summer figures. Winter data does not reach
        ' ReportData.
        ReportData.SupplyData.WrgNormedThermalEfficiency = heatrecoveryout.Summer.BackRadiatedHeat
        ReportData.ExtractData.WrgNormedThermalEfficiency = heatrecoveryout.Summer.BackRadiatedHeat
        ReportData.SupplyData.WrgNormedThermalEfficiencyBallanced = heatrecoveryout.Summer.BackRadiatedHeatSupply
        ReportData.ExtractData.WrgNormedThermalEfficiencyBallanced = heatrecoveryout.Summer.BackRadiatedHeatExtract

    End Sub

    ''' <summary>
    ''' Writes one line per listed property, each indented by two spaces, and Nothing values print
    ''' as empty text. Among the properties not printed are VClassRanges, PClassSupply,
    ''' PClassExtract, EuroventLabel, SpeedOfExtractAir, the Sfp supply and extract fields,
    ''' ReportData, the coil results, the eco-design flags and the static efficiencies.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine(String.Format("  Summer: {0}", Summer))
        sb.AppendLine(String.Format("  Winter: {0}", Winter))
        sb.AppendLine(String.Format("  EnergyLabel: {0}", EnergyLabel))
        sb.AppendLine(String.Format("  HClass: {0}", HClass))
        sb.AppendLine(String.Format("  PClass: {0}", PClass))
        sb.AppendLine(String.Format("  VClass: {0}", VClass))
        sb.AppendLine(String.Format("  VSuplyClass: {0}", VSupplyClass))
        sb.AppendLine(String.Format("  VExtractClass: {0}", VExtractClass))
        sb.AppendLine(String.Format("  EnergyEfficiencyValue: {0}", EnergyEfficiencyValue))
        sb.AppendLine(String.Format("  EuroventClass: {0}", EuroventClass))
        sb.AppendLine(String.Format("  TotalFanPower: {0}", TotalFanPower))
        sb.AppendLine(String.Format("  FanPowerSupply: {0}", FanPowerSupply))
        sb.AppendLine(String.Format("  FanPowerExtract: {0}", FanPowerExtract))
        sb.AppendLine(String.Format("  FanSpeedSupply: {0}", FanSpeedSupply))
        sb.AppendLine(String.Format("  FanSpeedExtract: {0}", FanSpeedExtract))
        sb.AppendLine(String.Format("  FanPressureIncreaseSupply: {0}", FanPressureIncreaseSupply))
        sb.AppendLine(String.Format("  FanPressureIncreaseExtract: {0}", FanPressureIncreaseExtract))
        sb.AppendLine(String.Format("  BackRadiatedHeat: {0}", BackRadiatedHeat))
        sb.AppendLine(String.Format("  SpeedOfSupplyAir: {0}", SpeedOfSupplyAir))
        sb.AppendLine(String.Format("  StandardVolumeFlow: {0}", StandardVolumeFlow))
        sb.AppendLine(String.Format("  TotalWeight: {0}", TotalWeight))
        ' Size prints through XCubeSize.ToString as length x width x height, or as empty text when
        ' unset.
        sb.AppendLine(String.Format("  Size: {0}", Size))
        sb.AppendLine(String.Format("  Accoustics: {0}", Accoustics))
        sb.AppendLine(String.Format("  SfpClass: {0}", SfpClass))
        sb.AppendLine(String.Format("  SfpVValue: {0}", SfpVValue))
        sb.AppendLine(String.Format("  SfpValue: {0}", SfpValue))
        sb.AppendLine(String.Format("  Message: {0}", Message))
        sb.AppendLine(String.Format("  AcousticsPushSupplyAir: {0}", AcousticsPushSupplyAir))
        sb.AppendLine(String.Format("  AcousticsPullSupplyAir: {0}", AcousticsPullSupplyAir))
        sb.AppendLine(String.Format("  AcousticsPushExtractAir: {0}", AcousticsPushExtractAir))
        sb.AppendLine(String.Format("  AcousticsPullExtractAir: {0}", AcousticsPullExtractAir))
        sb.AppendLine(String.Format("  AcousticsCaseRadiation: {0}", AcousticsCaseRadiation))
        Return sb.ToString
    End Function

End Class
