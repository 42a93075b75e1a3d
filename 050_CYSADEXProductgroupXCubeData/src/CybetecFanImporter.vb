' Runs fan calculations through the DorsaTor library and converts its results into this project's
' own result types. calculateFan maps a CriteriaCalculation onto the library's criteria and
' calculates against a cybetec folder beside the executing assembly. It then copies each result
' section across and resolves the fan's FanProduct name. Request and result are each written to
' Trace, before and after the library call, as text from ConvertInputToString and
' ConvertResultsToString. SearchFansByFilter sweeps a fixed grid of airflows and impeller
' diameters through the library's search, keeping the first name per fan Id among five listed
' models.
Imports System.Text
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO
Imports DorsaTor
Public Class CybetecFanImporter


    <DllImport("DorsaTor.dll", EntryPoint:="calculateFan", _
                CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Sub calculateFan(ByVal Input As CalculationData)

    End Sub

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Returns a ResultFan with CalculationData, NominalData and ErpData set. If the library call
    ''' fails or its result lacks a section, XCubeCalculatorException is thrown.
    ''' </summary>
    Public Function calculateFan(ByVal faninput As CriteriaCalculation) As ResultFan
        ' The copy steps inside the Try write into these three objects' fields, so each object
        ' must exist before the library runs.
        Dim fanresult As New ResultFan()
        fanresult.CalculationData = New CalculationData()
        fanresult.NominalData = New NominalData()
        fanresult.ErpData = New ErpData()

        Dim request As String = faninput.GetRequestString()
        ' The request is converted and traced before the library runs, so a calculation that fails
        ' still leaves its input in the trace.
        Dim input As String = ConvertInputToString(faninput)
        Trace.WriteLine(String.Format("   Cybetec-DLL mit Eingabe: {0}{1}", Environment.NewLine, input))

        ' Only the fields assigned below reach the library; TotalPressure is traced by
        ' ConvertInputToString but is not passed on.
        Dim criteriaCalculation As New DorsaTor.CriteriaCalculation()
        criteriaCalculation.IdFans = faninput.IdFans
        criteriaCalculation.AirFlow = faninput.AirFlow
        criteriaCalculation.RequestPressure = faninput.RequestPressure
        criteriaCalculation.Frequency = faninput.Frequency
        criteriaCalculation.Density = faninput.Density
        criteriaCalculation.StaticPressure = faninput.StaticPressure
        criteriaCalculation.RequestPressure = faninput.RequestPressure
        Dim fandir As String
        Dim output As String
        Dim name As String

        ' All copy steps share one Try in a fixed order. A failure at any step, including a
        ' Nothing spectrum list, ends the calculation with XCubeCalculatorException.
        Try
            ' GetDirectoryName returns no trailing separator, so the literal adds both separators.
            ' For example, C:\App\X.dll gives C:\App\cybetec\.
            fandir = String.Format("{0}{1}", Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "\cybetec\")
            ' A new CalculationFans is constructed over the folder on every call, so no instance
            ' of it is reused between calculations.
            Dim result As DorsaTor.ResultFan = (New DorsaTor.CalculationFans(fandir)).CalculateFan(criteriaCalculation)

            ' Values are copied field by field into this unit's own types, so callers only see
            ' these classes and not the DorsaTor types.
            fanresult.CalculationData.AirFlow = result.CalculationData.AirFlow
            fanresult.CalculationData.StaticPressure = result.CalculationData.StaticPressure
            fanresult.CalculationData.Density = result.CalculationData.Density
            fanresult.CalculationData.TotalPressure = result.CalculationData.TotalPressure
            fanresult.CalculationData.RotationSpeed = result.CalculationData.RotationSpeed
            fanresult.CalculationData.InputPower = result.CalculationData.InputPower
            fanresult.CalculationData.Current = result.CalculationData.Current
            fanresult.CalculationData.TotalEfficiency = result.CalculationData.TotalEfficiency
            fanresult.CalculationData.StaticEfficiency = result.CalculationData.StaticEfficiency
            fanresult.CalculationData.SoundPowerOutlet = result.CalculationData.SoundPowerOutlet
            fanresult.CalculationData.SoundPowerInlet = result.CalculationData.SoundPowerInlet
            fanresult.CalculationData.WeightedSoundPowerOutlet = result.CalculationData.WeightedSoundPowerOutlet
            fanresult.CalculationData.WeightedSoundPowerInlet = result.CalculationData.WeightedSoundPowerInlet
            fanresult.CalculationData.SoundPressure = result.CalculationData.SoundPressure

            ' Each library point is rebuilt as this project's GraphPoint from its X and Y, keeping
            ' the library's order; an empty spectrum gives an empty list, not Nothing.
            Dim tmppoints As List(Of GraphPoint) = New List(Of GraphPoint)()
            For Each p As DorsaTor.GraphPoint In result.CalculationData.WeightedSpectrumInlet
                Dim gp As New GraphPoint(p.X, p.Y)
                tmppoints.Add(gp)
            Next
            fanresult.CalculationData.WeightedSpectrumInlet = tmppoints


            ' The outlet spectrum is rebuilt the same way, into a separate list.
            Dim tmppointsOutlet As List(Of GraphPoint) = New List(Of GraphPoint)()
            For Each p As DorsaTor.GraphPoint In result.CalculationData.WeightedSpectrumOutlet
                Dim gp As New GraphPoint(p.X, p.Y)
                tmppointsOutlet.Add(gp)
            Next
            fanresult.CalculationData.WeightedSpectrumOutlet = tmppointsOutlet


            ' NominalVoltageRange and KValue are copied here, but ConvertResultsToString does not
            ' print them, so they never appear in the result trace.
            fanresult.NominalData.Phase = result.NominalData.Phase
            fanresult.NominalData.NominalVoltage = result.NominalData.NominalVoltage
            fanresult.NominalData.NominalVoltageRange = result.NominalData.NominalVoltageRange
            fanresult.NominalData.Frequency = result.NominalData.Frequency
            fanresult.NominalData.InputPower = result.NominalData.InputPower
            fanresult.NominalData.InputCurrent = result.NominalData.InputCurrent
            fanresult.NominalData.NominalSpeed = result.NominalData.NominalSpeed
            fanresult.NominalData.MinAmbient = result.NominalData.MinAmbient
            fanresult.NominalData.ProtectionClass = result.NominalData.ProtectionClass
            fanresult.NominalData.InsulationClass = result.NominalData.InsulationClass
            fanresult.NominalData.Weight = result.NominalData.Weight
            fanresult.NominalData.KValue = result.NominalData.KValue
            fanresult.NominalData.MaxAmbient = result.NominalData.MaxAmbient
            fanresult.NominalData.Connection = result.NominalData.Connection
            fanresult.NominalData.Capacitor = result.NominalData.Capacitor
            fanresult.NominalData.ImpelerDiameter = result.NominalData.ImpelerDiameter


            ' Energy-label data is copied last.
            fanresult.ErpData.OverallEfficiency = result.ErpData.OverallEfficiency
            fanresult.ErpData.MeasurementCategory = result.ErpData.MeasurementCategory
            fanresult.ErpData.EfficiencyCategory = result.ErpData.EfficiencyCategory
            fanresult.ErpData.EfficiencyGradeN = result.ErpData.EfficiencyGradeN
            fanresult.ErpData.VariableSpeedDrive = result.ErpData.VariableSpeedDrive
            fanresult.ErpData.PowerInput = result.ErpData.PowerInput
            fanresult.ErpData.AirFlow = result.ErpData.AirFlow
            fanresult.ErpData.PressureDrop = result.ErpData.PressureDrop
            fanresult.ErpData.RotationalSpeed = result.ErpData.RotationalSpeed
            fanresult.ErpData.SpecificRatio = result.ErpData.SpecificRatio

        Catch ex As Exception
            ' Only ex.Message is carried over, because ex itself is not passed on; callers see the
            ' CybetecException type rather than the library's own exception type.
            Throw New XCubeCalculatorException(XCubeExceptionType.CybetecException, ex.Message)
        End Try

        ' Enum.Parse reads the numeric text of IdFans, and ToString gives the matching FanProduct
        ' member name. For an Id with no member, Parse still succeeds and name is just the number,
        ' for example "17" when no member has value 17. This runs after the Try, so a failure here
        ' is not wrapped.
        name = System.Enum.Parse(GetType(FanProduct), faninput.IdFans.ToString()).ToString()
        output = ConvertResultsToString(faninput.IdFans, name, fanresult.CalculationData, fanresult.NominalData, fanresult.ErpData)
        ' The result is traced only after the copy and the name lookup succeed, so a failed
        ' calculation traces its input alone.
        Trace.WriteLine(String.Format("   Cybetec-DLL Ergebnis: {0}{1}", Environment.NewLine, output))

        Return fanresult
    End Function


    ''' <summary>
    ''' Runs 95 library searches. The Do loop tests after the increment, so airflow takes 2000,
    ''' 2500, 3000, 3500 and 4000. Each pass tries all 19 diameters in listDimeter, with static
    ''' pressure fixed at 500 and every other criterion at 0 or "All".
    ''' </summary>
    Public Function SearchFansByFilter() As DorsaTor.ResultSearch
        Dim resultSearchList As New DorsaTor.ResultSearch


        Dim listDimeter As Integer() = {200, 250, 280, 300, 315, 330, 350, 355, 360, 400, 420, 450, 500, 560, 630, 710, 800, 910, 1000}
        ' resultSearch maps a fan Id to its first matching name, so each Id appears once however
        ' many airflow and diameter combinations return it.
        Dim resultSearch As New Dictionary(Of Integer, String)()
        Dim airFlow As Integer = 2000
        Dim searchfans As DorsaTor.SearchFans
        Dim criteriaListSearch As List(Of DorsaTor.ResultSearch)
        Do
            For Each item In listDimeter
                Dim criteriaFilter As New DorsaTor.CriteriaSearch()
                criteriaFilter.AirFlow = airFlow
                criteriaFilter.AirflowDirection = 0
                criteriaFilter.Compliance = "All"
                criteriaFilter.ElectricalConnection = 0
                criteriaFilter.FanVersion = 0
                criteriaFilter.Frequency = "All"
                criteriaFilter.ImpellerDiameter = item
                criteriaFilter.ImpellerMaterial = 0
                criteriaFilter.NumberPoles = 0
                criteriaFilter.OperatingVoltage = "All"
                criteriaFilter.StaticPressure = 500
                criteriaFilter.Tolerance = 0
                criteriaFilter.TypeConnection = 0
                criteriaFilter.TypeFans = "All"
                ' A new SearchFans over the same cybetec folder is built for every search, so one
                ' call creates 95 of them.
                searchfans = New DorsaTor.SearchFans(String.Format("{0}{1}", Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "\cybetec\"))
                criteriaListSearch = searchfans.SearchFansByFilter(criteriaFilter)
                If criteriaListSearch.Count > 0 Then
                    ' Results are kept only when Name equals one of these five strings exactly;
                    ' array Contains uses default string equality, so matching is case-sensitive
                    ' and accepts no partial names.
                    For Each fan As DorsaTor.ResultSearch In criteriaListSearch _
                                                    .Where(Function(x) {"R14G-2810KR-ES40B-32A31",
                                                                        "R14G-2810KR-ET40B-36C29",
                                                                        "R14G-3111KR-ET40B-37C30",
                                                                        "R14G-3511KR-ET40B-35C28",
                                                                        "R18G-4512KR-ET060B-04A29"}.Contains(x.Name))
                        ' TryGetValue sets name to Nothing when the Id is absent, so only the
                        ' first name found for an Id is stored. Every kept name is one of the five
                        ' non-empty strings, so a stored entry is never empty and Add never meets
                        ' an existing key.
                        Dim name As String = String.Empty

                        resultSearch.TryGetValue(fan.Id, name)
                        If String.IsNullOrEmpty(name) Then
                            resultSearch.Add(fan.Id, fan.Name)
                        End If

                    Next
                End If

            Next
            ' Airflow rises by 500 per pass; after the 4000 pass it becomes 4500, which ends the
            ' loop.
            airFlow += 500
        Loop Until airFlow > 4000


        Return Nothing
    End Function

    ''' <summary>
    ''' Formats each request field as an indented "Name: value" line with AppendLine, so every line,
    ''' including the last, ends with Environment.NewLine. It only reads faninput, so Nothing there
    ''' throws when the first field is read.
    ''' </summary>
    Public Function ConvertInputToString(ByVal faninput As CriteriaCalculation) As String
        Dim sb As New StringBuilder
        sb.AppendLine(String.Format("  ID: {0}", faninput.IdFans))
        sb.AppendLine(String.Format("  AirFlow: {0}", faninput.AirFlow))
        sb.AppendLine(String.Format("  RequestPressure: {0}", faninput.RequestPressure))
        sb.AppendLine(String.Format("  Frequency: {0}", faninput.Frequency))
        sb.AppendLine(String.Format("  Density: {0}", faninput.Density))
        sb.AppendLine(String.Format("  StaticPressure: {0}", faninput.StaticPressure))
        sb.AppendLine(String.Format("  TotalPressure: {0}", faninput.TotalPressure))
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' type is the FanProduct name resolved by calculateFan; the three sections are printed in the
    ''' order they are copied, each under a dashed header line.
    ''' </summary>
    Public Function ConvertResultsToString(ByVal id As Integer, ByVal type As String, ByVal calculationData As CalculationData, ByVal nominalData As NominalData, ByVal erpData As ErpData) As String
        Dim sb As New StringBuilder
        sb.AppendLine(String.Format("  ID: {0}", id))
        sb.AppendLine(String.Format("  Type: {0}", type))
        sb.AppendLine(String.Format("  -------------  CalculationData  -------------"))
        sb.AppendLine(String.Format("  AirFlow: {0}", calculationData.AirFlow))
        sb.AppendLine(String.Format("  StaticPressure: {0}", calculationData.StaticPressure))
        sb.AppendLine(String.Format("  Density: {0}", calculationData.Density))
        sb.AppendLine(String.Format("  TotalPressure: {0}", calculationData.TotalPressure))
        sb.AppendLine(String.Format("  RotationSpeed: {0}", calculationData.RotationSpeed))
        sb.AppendLine(String.Format("  InputPower: {0}", calculationData.InputPower))
        sb.AppendLine(String.Format("  Current: {0}", calculationData.Current))
        sb.AppendLine(String.Format("  TotalEfficiency: {0}", calculationData.TotalEfficiency))
        sb.AppendLine(String.Format("  StaticEfficiency: {0}", calculationData.StaticEfficiency))
        sb.AppendLine(String.Format("  SoundPowerOutlet: {0}", calculationData.SoundPowerOutlet))
        sb.AppendLine(String.Format("  SoundPowerInlet: {0}", calculationData.SoundPowerInlet))
        sb.AppendLine(String.Format("  WeightedSoundPowerOutlet: {0}", calculationData.WeightedSoundPowerOutlet))
        sb.AppendLine(String.Format("  WeightedSoundPowerInlet: {0}", calculationData.WeightedSoundPowerInlet))
        sb.AppendLine(String.Format("  SoundPressure: {0}", calculationData.SoundPressure))
        sb.AppendLine(String.Format("  WeightedSoundPressure: {0}", calculationData.WeightedSoundPressure))

        sb.AppendLine(String.Format("  -------------  NominalData  -------------"))
        sb.AppendLine(String.Format("  Phase: {0}", nominalData.Phase))
        sb.AppendLine(String.Format("  NominalVoltage: {0}", nominalData.NominalVoltage))
        sb.AppendLine(String.Format("  Frequency: {0}", nominalData.Frequency))
        sb.AppendLine(String.Format("  InputPower: {0}", nominalData.InputPower))
        sb.AppendLine(String.Format("  InputCurrent: {0}", nominalData.InputCurrent))
        sb.AppendLine(String.Format("  NominalSpeed: {0}", nominalData.NominalSpeed))
        sb.AppendLine(String.Format("  MinAmbient: {0}", nominalData.MinAmbient))
        sb.AppendLine(String.Format("  ProtectionClass: {0}", nominalData.ProtectionClass))
        sb.AppendLine(String.Format("  InsulationClass: {0}", nominalData.InsulationClass))
        sb.AppendLine(String.Format("  Weight: {0}", nominalData.Weight.ToString()))
        sb.AppendLine(String.Format("  MaxAmbient: {0}", nominalData.MaxAmbient.ToString()))
        sb.AppendLine(String.Format("  Connection: {0}", nominalData.Connection))
        sb.AppendLine(String.Format("  Capacitor: {0}", nominalData.Capacitor))
        sb.AppendLine(String.Format("  ImpelerDiameter: {0}", nominalData.ImpelerDiameter))

        sb.AppendLine(String.Format("  -------------  Erp Data  -------------"))
        sb.AppendLine(String.Format("  OverallEfficiency: {0}", erpData.OverallEfficiency.ToString()))
        sb.AppendLine(String.Format("  MeasurementCategory: {0}", erpData.MeasurementCategory))
        sb.AppendLine(String.Format("  EfficiencyCategory: {0}", erpData.EfficiencyCategory))
        sb.AppendLine(String.Format("  EfficiencyGradeN: {0}", erpData.EfficiencyGradeN.ToString()))
        sb.AppendLine(String.Format("  VariableSpeedDrive: {0}", erpData.VariableSpeedDrive))
        sb.AppendLine(String.Format("  PowerInput: {0}", erpData.PowerInput.ToString()))
        sb.AppendLine(String.Format("  AirFlow: {0}", erpData.AirFlow.ToString()))
        sb.AppendLine(String.Format("  PressureDrop: {0}", erpData.PressureDrop.ToString()))
        sb.AppendLine(String.Format("  RotationalSpeed: {0}", erpData.RotationalSpeed.ToString()))
        sb.AppendLine(String.Format("  SpecificRatio: {0}", erpData.SpecificRatio.ToString()))

        Return sb.ToString()
    End Function

End Class
