Imports System.Collections.Generic
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports Tools.Interchange
Imports CYSADEX.Productgroup.LabControl.Common
Imports evrilix.ListLabel23

''' <summary>
''' Report subclass built on one pattern: take the base table, then add rows from the held
''' LabControlData or add a filler row. Every table override except CreateOptionsTable returns at
''' least one row, because each either appends a row unconditionally or pads an empty result.
''' </summary>
Public Class LabControlDataDetailReport
    Inherits ProductDataDetailReportBase

    ''' <summary>
    ''' The product being reported. It is set once by the constructor and read by most builders
    ''' below. No member checks it for Nothing, so a null constructor argument fails with a
    ''' NullReferenceException the first time a builder reads one of its members.
    ''' </summary>
    Private _DataObject As LabControlData
    ''' <summary>
    ''' Exposes the held LabControlData through the IProductData contract of the base class.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject() As CYSADEX.Core.Model.Positions.IProductData
        Get
            Return _DataObject
        End Get
    End Property

    Public Sub New(ByVal value As LabControlData)
        ' The base constructor receives the settings and translating services resolved from the
        ' global service locator, so a locator must already be configured when a report object is
        ' created.
        MyBase.New(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)(), CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)())
        _DataObject = value
    End Sub


#Region "Optionlist"
    ''' <summary>
    ''' Whatever target the caller passes, the data object is asked for the REPORT form of its
    ''' options table.
    ''' </summary>
    Protected Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.LoadCaption) As DataTable
        Return _DataObject.CreateOptionsTable(EOptionTableTarget.REPORT)
    End Function

#End Region

#Region "Eingabedaten"

    ''' <summary>
    ''' Appends one filler row after the base rows: a single space in the first cell and empty
    ''' strings in the next two. DataRowCollection.Add with an object array fills columns in order,
    ''' so the base table needs at least three columns. A base table with no rows still comes back
    ''' with this one row.
    ''' </summary>
    Protected Overrides Function CreateDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDataTable(LL, WizardDataAvailable)
        result.Rows.Add(New Object() {" ", "", ""})
        Return result
    End Function

#Region "DataTable 4"
    ''' <summary>
    ''' Pads an empty acoustic data table with one row that holds a single space in Parameter,
    ''' Value1 to Value8 and LWA. A table that already has rows is returned unchanged. Assigning by
    ''' column name throws if the base table lacks any of these ten columns.
    ''' </summary>
    Protected Overrides Function CreateDatatable4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDatatable4(LL, WizardDataAvailable)

        If (result.Rows.Count = 0) Then
            Dim row = result.NewRow()
            row("Parameter") = " "
            row("Value1") = " "
            row("Value2") = " "
            row("Value3") = " "
            row("Value4") = " "
            row("Value5") = " "
            row("Value6") = " "
            row("Value7") = " "
            row("Value8") = " "
            row("LWA") = " "
            result.Rows.Add(row)
        End If

        Return result
    End Function

#End Region

#End Region

#Region "Strömungstechnik"
    ''' <summary>
    ''' Same padding rule for the aerodynamics table: one Key/Value row of spaces is added only when
    ''' the base produced no rows.
    ''' </summary>
    Protected Overrides Function CreateAeroDynamicsTable() As DataTable
        Dim result = MyBase.CreateAeroDynamicsTable()

        If (result.Rows.Count = 0) Then
            Dim row = result.NewRow()
            row("Key") = " "
            row("Value") = " "
            result.Rows.Add(row)
        End If

        Return result
    End Function

#End Region

#Region "Wizard"
#Region "DataTableFirst"
    ''' <summary>
    ''' Wizard table: one extra row is added after the base rows in every case, with a space as
    ''' Parameter and empty Value1 to Value3, whether or not WizardDataAvailable is set.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)
        Dim newrow = result.NewRow()
        newrow("Parameter") = " "
        newrow("Value1") = ""
        newrow("Value2") = ""
        newrow("Value3") = ""
        result.Rows.Add(newrow)
        Return result
    End Function

#End Region

#Region "DataTableXCube2"
    ''' <summary>
    ''' Same filler as CreateDataTableFirst, but this table also has a Boolean Underline column,
    ''' which the filler row sets to False.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
        Dim newrow = result.NewRow()
        newrow("Parameter") = " "
        newrow("Value1") = ""
        newrow("Value2") = ""
        newrow("Value3") = ""
        newrow("Underline") = False
        result.Rows.Add(newrow)
        Return result
    End Function

#End Region

#Region "DataTableXCube3"
    ''' <summary>
    ''' Appends the same space-and-empty filler row to the third wizard table without any condition.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
        Dim newrow = result.NewRow()
        newrow("Parameter") = " "
        newrow("Value1") = ""
        newrow("Value2") = ""
        newrow("Value3") = ""
        result.Rows.Add(newrow)
        Return result
    End Function

#End Region

#Region "DataTableXCube4"
    ''' <summary>
    ''' Appends the same filler row to the fourth wizard table without any condition.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
        Dim newrow = result.NewRow()
        newrow("Parameter") = " "
        newrow("Value1") = ""
        newrow("Value2") = ""
        newrow("Value3") = ""
        result.Rows.Add(newrow)
        Return result
    End Function

#End Region

#Region "DataTableXCube5"
    ''' <summary>
    ''' The fifth wizard table only gets Parameter and Value1 in its filler row, so the base table
    ''' needs just those two named columns.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim result = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
        Dim newrow = result.NewRow()
        newrow("Parameter") = " "
        newrow("Value1") = ""
        result.Rows.Add(newrow)
        Return result
    End Function

#End Region
#End Region

    ''' <summary>
    ''' Silencers get no volume flow or acoustic rows at all. Other products use the TVM-Vari helper
    ''' when OrderCode.Serie equals "TVM-Vari" and the common helper otherwise. Both paths then add
    ''' acoustics only when SeriesData reports acoustic data. Example: a non-silencer whose series
    ''' data has neither volume flow nor acoustic data adds nothing here, and the padding step below
    ''' supplies the only row.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim result As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)
        ' Both services are resolved once here and passed to each helper, so all sections of the
        ' input table use the same instances.
        Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If _DataObject.IsSilencer = False Then
            If _DataObject.OrderCode.Serie = "TVM-Vari" Then
                AddInputDataTableTvmVolumeFlows(result, settingsService, translationService)
                ' Acoustic rows are added after the volume flow rows, so they follow them in the
                ' table.
                If _DataObject.SeriesData.HasAcousticData = True Then
                    AddInputDataTableCommonAcoustics(result, settingsService, translationService)
                End If
            Else
                AddInputDataTableCommonVolumeFlows(result, settingsService, translationService)
                If _DataObject.SeriesData.HasAcousticData = True Then
                    AddInputDataTableCommonAcoustics(result, settingsService, translationService)
                End If
            End If

        End If

        ' A two-cell filler row keeps the input table from being empty, for example for any
        ' silencer.
        If (result.Rows.Count = 0) Then
            result.Rows.Add(New Object() {" ", " "})
        End If

        Return result
    End Function

    ''' <summary>
    ''' Adds volume flow rows for every series except TVM-Vari. Nothing is added unless the resolved
    ''' series has volume flow data. Constant flow adds two rows (control range, then set value).
    ''' Variable flow adds four rows (min range, max range, minimum, maximum).
    ''' </summary>
    Private Sub AddInputDataTableCommonVolumeFlows(ByRef table As DataTable, ByVal settingsService As ISettingsService, ByVal translationService As ITranslatingService)
        Dim row As DataRow = Nothing
        Dim newValue As Double = Double.NaN
        Dim serieOrder As String = _DataObject.NewOrdercode.Serie
        ' GetPart and GetOption are both tested for Nothing before use. A series without part 02
        ' option 01 is therefore looked up by its bare name.
        If _DataObject.NewOrdercode.GetPart("02") IsNot Nothing AndAlso _DataObject.NewOrdercode.GetPart("02").GetOption("01") IsNot Nothing Then
            serieOrder = serieOrder & _DataObject.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End If
        ' Replace works on the whole joined string, so each suffix is removed wherever it occurs.
        ' Example: series "ABC-Ex" with option "2" gives "ABC-Ex2" and then the key "ABC2". The
        ' lookup result is used without a null test, so the repository must return a series for
        ' every key built this way.
        Dim data As ISeriesData = _DataObject.SeriesDataRepository(serieOrder.Replace("-Vari", "").Replace("-Ex", "").Replace("-Lab", ""))
        If data.HasVolumeflowData Then
            ' The unit system comes from user settings. Range rows print two DisplayValue numbers
            ' followed by units.Unit, while single values go through valueWithUnitsToString.
            Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
            If _DataObject.ConstantVolumeFlow Then
                row = table.NewRow()
                row("Parameter") = translationService.Translate("Control range volume flow") & " (V)"
                ' Series values are stored in m³/h. A stored 324 is therefore passed as 90 (l/s)
                ' before clsUnits formats it for the chosen unit system.
                row("Value") = String.Format("{0}-{1} {2}", units.DisplayValue(Convert.ToDouble(data.VolumeFlowMinMax / 3.6), clsUnits.eUnit.VolumeFlow_cbmh), units.DisplayValue(Convert.ToDouble(data.VolumeFlowMaxMax / 3.6), clsUnits.eUnit.VolumeFlow_cbmh), units.Unit(clsUnits.eUnit.VolumeFlow_cbmh))
                table.Rows.Add(row)
                ' A NaN VolumeFlowMax means no set point was given, so the top of the series range
                ' is shown instead. Example: NaN with a stored VolumeFlowMaxMax of 360 passes 360
                ' / 3.6 = 100 to the formatter.
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMax), Convert.ToDouble(data.VolumeFlowMaxMax / 3.6), _DataObject.VolumeFlowMax)
                row = table.NewRow()
                row("Parameter") = translationService.Translate("Volume flow") & " (V)"
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh)
                table.Rows.Add(row)

            ElseIf _DataObject.ConstantVolumeFlow = False Then
                row = table.NewRow()
                row("Parameter") = translationService.Translate("Control range min. volume flow") & " (V{min})"
                row("Value") = String.Format("{0}-{1} {2}", units.DisplayValue(Convert.ToDouble(data.VolumeFlowMinMin / 3.6), clsUnits.eUnit.VolumeFlow_cbmh), units.DisplayValue(Convert.ToDouble(data.VolumeFlowMaxMin / 3.6), clsUnits.eUnit.VolumeFlow_cbmh), units.Unit(clsUnits.eUnit.VolumeFlow_cbmh))
                table.Rows.Add(row)
                row = table.NewRow()
                row("Parameter") = translationService.Translate("Control range max. volume flow") & " (V{max})"
                row("Value") = String.Format("{0}-{1} {2}", units.DisplayValue(Convert.ToDouble(data.VolumeFlowMinMax / 3.6), clsUnits.eUnit.VolumeFlow_cbmh), units.DisplayValue(Convert.ToDouble(data.VolumeFlowMaxMax / 3.6), clsUnits.eUnit.VolumeFlow_cbmh), units.Unit(clsUnits.eUnit.VolumeFlow_cbmh))
                table.Rows.Add(row)
                ' A missing minimum set point falls back to the low end of the min range. The
                ' maximum below falls back to the high end of the max range.
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMin), Convert.ToDouble(data.VolumeFlowMinMin / 3.6), _DataObject.VolumeFlowMin)
                row = table.NewRow()
                row("Parameter") = translationService.Translate("Minimum volume flow") & " (V{Min})"
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh)
                table.Rows.Add(row)
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMax), Convert.ToDouble(data.VolumeFlowMaxMax / 3.6), _DataObject.VolumeFlowMax)
                row = table.NewRow()
                row("Parameter") = translationService.Translate("Maximum volume flow") & " (V{Max})"
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh)
                table.Rows.Add(row)

            End If

            units = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Volume flow rows for the TVM-Vari series. The repository key is SerieAlias followed by the
    ''' presentation of part 02 option 01, with no suffixes stripped. Part 02 with option 01 and
    ''' part 08 with options 01 to 05 must exist on NewOrdercode, because their members are read
    ''' without null tests. Options 01 to 04 decide whether each bound is forced to zero. Option 05
    ''' supplies the unit text printed after each range, in place of units.Unit.
    ''' </summary>
    Private Sub AddInputDataTableTvmVolumeFlows(ByRef table As DataTable, ByVal settingsService As ISettingsService, ByVal translationService As ITranslatingService)
        Dim row As DataRow = Nothing
        Dim newValue As Double = Double.NaN
        Dim serieOrder As String = _DataObject.NewOrdercode.SerieAlias & _DataObject.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        Dim data As ISeriesData = _DataObject.SeriesDataRepository(serieOrder)
        ' When the series has no volume flow data, nothing is added and the part 08 options are
        ' never read.
        If data.HasVolumeflowData Then
            Dim part08 As IOrderCodePart = _DataObject.NewOrdercode.GetPart("08")
            Dim VolumeFlowminMaxTagOrderCode As IOrderCodeOption = part08.GetOption("01")
            Dim VolumeFlowMaxMaxTagOrderCode As IOrderCodeOption = part08.GetOption("02")
            Dim VolumeFlowminMinTagOrderCode As IOrderCodeOption = part08.GetOption("03")
            Dim VolumeFlowMaxMinTagOrderCode As IOrderCodeOption = part08.GetOption("04")
            Dim VolumeFlowUnitTagOrderCode As IOrderCodeOption = part08.GetOption("05")
            Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
            If _DataObject.ConstantVolumeFlow Then
                ' In constant mode the printed range starts at 0 in every case.
                Dim VolumeFlowMinConstant As Double = 0
                ' When option 02's range allows zero, the upper bound is printed as 0 and is
                ' also the fallback volume flow. Otherwise it is the stored value divided by
                ' 3.6, so a stored 324 m³/h becomes 90 l/s.
                Dim VolumeFlowMaxConstant As Double = Convert.ToDouble(If(VolumeFlowMaxMaxTagOrderCode.Range.ZeroAllowed, Decimal.Zero, data.VolumeFlowMaxMin / 3.6))
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V)", translationService.Translate("Control range volume flow"))
                row("Value") = String.Format("{0}-{1} {2}", units.DisplayValue(VolumeFlowMinConstant, clsUnits.eUnit.VolumeFlow_cbmh), units.DisplayValue(VolumeFlowMaxConstant, clsUnits.eUnit.VolumeFlow_cbmh), VolumeFlowUnitTagOrderCode.CurrentPresentation)
                table.Rows.Add(row)
                ' A NaN VolumeFlowMax falls back to the upper bound computed above, so it prints 0
                ' when option 02 allows zero.
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMax), VolumeFlowMaxConstant, _DataObject.VolumeFlowMax)
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V)", translationService.Translate("Volume flow"))
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh, " ")
                table.Rows.Add(row)
            Else
                ' Variable mode prints two groups of three rows each (range, minimum, maximum).
                ' The first group is labelled warm and the second cold. The warm range uses the
                ' values built from options 01 and 02 (series MinMax and MaxMax). The cold range
                ' uses options 03 and 04 (series MinMin and MaxMin).
                Dim suffixTemperature As String = String.Empty
                ' Each bound is zero when its part 08 option allows zero. Otherwise it is the
                ' stored series value (m³/h) divided by 3.6. These four values also serve as
                ' fallbacks when the controller has no set point.
                Dim VolumeFlowMinMinCold As Double = Convert.ToDouble(If(VolumeFlowminMaxTagOrderCode.Range.ZeroAllowed, Decimal.Zero, data.VolumeFlowMinMax / 3.6))
                Dim VolumeFlowMaxMinCold As Double = Convert.ToDouble(If(VolumeFlowMaxMaxTagOrderCode.Range.ZeroAllowed, Decimal.Zero, data.VolumeFlowMaxMax / 3.6))
                Dim VolumeFlowMinMinWarm As Double = Convert.ToDouble(If(VolumeFlowminMinTagOrderCode.Range.ZeroAllowed, Decimal.Zero, data.VolumeFlowMinMin / 3.6))
                Dim VolumeFlowMaxMinWarm As Double = Convert.ToDouble(If(VolumeFlowMaxMinTagOrderCode.Range.ZeroAllowed, Decimal.Zero, data.VolumeFlowMaxMin / 3.6))
                ' The translated word is wrapped in braces and placed inside the symbol text,
                ' giving "(V{...})" after each label.
                suffixTemperature = "{" & translationService.Translate("warm") & "}"
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V{1})", translationService.Translate("Control range warm volume flow"), suffixTemperature)
                row("Value") = String.Format("{0}-{1} {2}", units.DisplayValue(VolumeFlowMinMinCold, clsUnits.eUnit.VolumeFlow_cbmh), units.DisplayValue(VolumeFlowMaxMinCold, clsUnits.eUnit.VolumeFlow_cbmh), VolumeFlowUnitTagOrderCode.CurrentPresentation)
                table.Rows.Add(row)
                ' Warm set points come from VolumeFlowMin and VolumeFlowMax, and fall back to the
                ' ends of the warm range when NaN.
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMin), VolumeFlowMinMinCold, _DataObject.VolumeFlowMin)
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V{1})", translationService.Translate("Minimum volume flow"), suffixTemperature)
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh, " ")
                table.Rows.Add(row)
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMax), VolumeFlowMaxMinCold, _DataObject.VolumeFlowMax)
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V{1})", translationService.Translate("Maximum volume flow"), suffixTemperature)
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh, " ")
                table.Rows.Add(row)
                suffixTemperature = "{" & translationService.Translate("cold") & "}"
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V{1})", translationService.Translate("Control range cold volume flow"), suffixTemperature)
                row("Value") = String.Format("{0}-{1} {2}", units.DisplayValue(VolumeFlowMinMinWarm, clsUnits.eUnit.VolumeFlow_cbmh), units.DisplayValue(VolumeFlowMaxMinWarm, clsUnits.eUnit.VolumeFlow_cbmh), VolumeFlowUnitTagOrderCode.CurrentPresentation)
                table.Rows.Add(row)
                ' Cold set points come from the separate VolumeFlowMinCold and VolumeFlowMaxCold
                ' properties. Example: option 03 without zero allowed, a stored VolumeFlowMinMin
                ' of 72 and a NaN VolumeFlowMinCold print 72 / 3.6 = 20.
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMinCold), VolumeFlowMinMinWarm, _DataObject.VolumeFlowMinCold)
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V{1})", translationService.Translate("Minimum volume flow"), suffixTemperature)
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh, " ")
                table.Rows.Add(row)
                newValue = If(Double.IsNaN(_DataObject.VolumeFlowMaxCold), VolumeFlowMaxMinWarm, _DataObject.VolumeFlowMaxCold)
                row = table.NewRow()
                row("Parameter") = String.Format("{0} (V{1})", translationService.Translate("Maximum volume flow"), suffixTemperature)
                row("Value") = units.valueWithUnitsToString(newValue, clsUnits.eUnit.VolumeFlow_cbmh, " ")
                table.Rows.Add(row)
            End If
            units = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds a pressure drop row from DeltaP in every case, formatted through DisplayValue with the
    ''' PressureDrop_Pa unit. Rows for generated and radiated sound are added only when their level
    ''' is not NaN. Each shows the level with the DB unit, followed in parentheses by the
    ''' attenuation with the DBA unit and the translated word "Attenuation".
    ''' </summary>
    Private Sub AddInputDataTableCommonAcoustics(ByRef result As DataTable, ByVal settingsService As ISettingsService, ByVal translationService As ITranslatingService)
        Dim row As DataRow = Nothing
        Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        row = result.NewRow()
        row("Parameter") = translationService.Translate("Pressure drop") & " (Δp{st})"
        row("Value") = units.DisplayValue(_DataObject.DeltaP, clsUnits.eUnit.PressureDrop_Pa)
        result.Rows.Add(row)
        If Not Double.IsNaN(_DataObject.GeneratedNoise) Then
            row = result.NewRow()
            row("Parameter") = translationService.Translate("generated") & " (L{p})"
            row("Value") = String.Format("{0} ({1} {2})", units.valueWithUnitsToString(_DataObject.GeneratedNoise, clsUnits.eUnit.DB), units.valueWithUnitsToString(_DataObject.GeneratedNoiseAttenuation, clsUnits.eUnit.DBA), translationService.Translate("Attenuation"))
            result.Rows.Add(row)
        End If
        If Not Double.IsNaN(_DataObject.RadiatedNoise) Then
            row = result.NewRow()
            row("Parameter") = translationService.Translate("radiated") & " (L{p})"
            row("Value") = String.Format("{0} ({1} {2})", units.valueWithUnitsToString(_DataObject.RadiatedNoise, clsUnits.eUnit.DB), units.valueWithUnitsToString(_DataObject.RadiatedNoiseAttenuation, clsUnits.eUnit.DBA), translationService.Translate("Attenuation"))
            result.Rows.Add(row)
        End If

        units = Nothing
    End Sub

#Region "Ergebnis"

    ''' <summary>
    ''' Appends a closing row in every case: the literal, untranslated "Result", then a space, two
    ''' empty strings and True. The base table therefore needs at least five columns, and the fifth
    ''' must accept a Boolean.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim result As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

        result.Rows.Add(New Object() {"Result", " ", "", "", True})
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Builds up to three rows. Each row holds a label, one cell per octave value and a final
    ''' total. The generated and radiated rows each need a non-NaN level and a non-null octave list,
    ''' while the insertion loss row needs only its list. Rows are added by position, so a list
    ''' longer than the table's band columns makes DataRowCollection.Add throw.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim result As DataTable = MyBase.CreateAcousticsOctaveTable()

        Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        '' generated 
        If Not Double.IsNaN(_DataObject.GeneratedNoise) AndAlso _DataObject.GeneratedOctave IsNot Nothing Then
            Dim row As New List(Of Object)
            row.Add(translationService.Translate("generated") & " (Lw)")
            For Each ocative As Double In _DataObject.GeneratedOctave
                ' Band values below 15 print as "< " followed by 15 formatted with the DBA unit.
                ' Example: 12.3 becomes "< 15" in the DisplayValue format, while 15 itself prints
                ' as a normal value.
                If ocative < 15 Then
                    row.Add(String.Format("< {0}", units.DisplayValue(15, clsUnits.eUnit.DBA)))
                Else
                    row.Add(units.DisplayValue(ocative, clsUnits.eUnit.DBA))
                End If
            Next
            ' The last cell holds the overall level as a raw Double, unlike the band cells, which
            ' are formatted strings.
            row.Add(If(Double.IsNaN(_DataObject.GeneratedNoise), 0, _DataObject.GeneratedNoise))
            result.Rows.Add(row.ToArray())
        End If

        '' radiated 
        If Not Double.IsNaN(_DataObject.RadiatedNoise) AndAlso _DataObject.RadiatedOctave IsNot Nothing Then
            Dim row As New List(Of Object)
            row.Add(translationService.Translate("radiated") & " (Lw)")
            For Each ocative As Double In _DataObject.RadiatedOctave
                If ocative < 15 Then
                    row.Add(String.Format("< {0}", units.DisplayValue(15, clsUnits.eUnit.DBA)))
                Else
                    row.Add(units.DisplayValue(ocative, clsUnits.eUnit.DBA))
                End If
            Next
            row.Add(If(Double.IsNaN(_DataObject.RadiatedNoise), 0, _DataObject.RadiatedNoise))
            result.Rows.Add(row.ToArray())
        End If

        '' insertion loss 
        If _DataObject.InsertionLossOctave IsNot Nothing Then
            Dim row As New List(Of Object)
            row.Add(translationService.Translate("Insertion loss") & " (DE)")
            For Each ocative As Double In _DataObject.InsertionLossOctave
                row.Add(units.DisplayValue(ocative, clsUnits.eUnit.DBA))
            Next
            ' Insertion loss has no overall value, so 0 fills the total column. Its bands are
            ' printed without the 15 floor.
            row.Add(0)
            result.Rows.Add(row.ToArray())
        End If
        units = Nothing
        ' When no row qualified, one blank NewRow is added so the octave table is not returned
        ' empty.
        If result.Rows.Count = 0 Then
            result.Rows.Add(result.NewRow)
        End If
        Return result
    End Function


#Region "Layout Parameter"

    ''' <summary>
    ''' Writes placement, size and visibility values for the report's named areas into LL.Variables.
    ''' The vertical positions chain from part0Top, which depends on the row count of the option
    ''' table: each row adds 3.4, the total is offset by -44, and the result is floored at -xSpace,
    ''' which is -17. Example: 10 rows give 34 - 44 = -10, so parts 1 to 4 start at 80, 115, 140 and
    ''' 165. Up to 7 rows hit the floor, giving 73, 108, 133 and 158.
    ''' </summary>
    Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
        Dim txtVariables = LL.Variables

        Const ySpace As Double = 15
        Const xSpace As Double = 17
        Dim part0Top As Double = System.Math.Max(-xSpace, ((3.4 * m_dtOCOptionsTable.Rows.Count) - 44))
        Dim part1Top As Double = part0Top + 90
        Dim part2Top As Double = part1Top + 35
        Dim part3Top As Double = part2Top + 25
        Dim part4Top As Double = part3Top + 25
        txtVariables.Add("UEnlargeCeiling", ySpace)
        txtVariables.Add("UOCTableHeight", part0Top)
        txtVariables.Add("UPart1_Top", part1Top)
        txtVariables.Add("UPart2_Top", part2Top)
        txtVariables.Add("UPart3_Top", part3Top)
        txtVariables.Add("UPart4_Top", part4Top)
        txtVariables.Add("Picture_1Titel.Show", False)
        txtVariables.Add("Picture_1Titel.Left", 17)
        txtVariables.Add("Picture_1Titel.Top", part3Top - 5)
        txtVariables.Add("Picture_1Titel.Width", 80)
        txtVariables.Add("Picture_1Titel.Height", 60)
        txtVariables.Add("Picture_1.Left", 17)
        txtVariables.Add("Picture_1.Top", part3Top)
        ' With wizard data the picture shrinks by ySpace * 4 / 3 = 20 in width and by ySpace = 15
        ' in height, so 80 x 60 becomes 60 x 45.
        txtVariables.Add("Picture_1.Width", 80 - If(WizardDataAvailable, ySpace * 4 / 3, 0))
        txtVariables.Add("Picture_1.Height", 60 - If(WizardDataAvailable, ySpace, 0))
        txtVariables.Add("Picture_1.DrawBitmap", False)
        txtVariables.Add("Picture_2Titel.Show", False)
        txtVariables.Add("Picture_2Titel.Left", 112)
        txtVariables.Add("Picture_2Titel.Top", part3Top - 5)
        txtVariables.Add("Picture_2Titel.Width", 80)
        txtVariables.Add("Picture_2Titel.Height", 60)
        txtVariables.Add("Picture_2.Left", 112)
        txtVariables.Add("Picture_2.Top", part1Top)
        txtVariables.Add("Picture_2.Width", 80)
        txtVariables.Add("Picture_2.Height", 60)
        txtVariables.Add("Picture_2.DrawBitmap", False)
        txtVariables.Add("Picture_3Titel.Show", False)
        txtVariables.Add("Picture_3Titel.Left", 112)
        txtVariables.Add("Picture_3Titel.Top", part4Top)
        txtVariables.Add("Picture_3Titel.Width", 80)
        txtVariables.Add("Picture_3Titel.Height", 60)
        txtVariables.Add("Picture_3.Left", 112)
        ' Picture_3 moves down to part3Top when wizard data is present and otherwise sits at
        ' part2Top.
        txtVariables.Add("Picture_3.Top", If(WizardDataAvailable, part3Top, part2Top))
        txtVariables.Add("Picture_3.Width", 80 - If(WizardDataAvailable, ySpace * 4 / 3, 0))
        txtVariables.Add("Picture_3.Height", 60 - If(WizardDataAvailable, ySpace, 0))
        txtVariables.Add("Picture_3.DrawBitmap", False)
        txtVariables.Add("Picture_1.Left", 17)
        txtVariables.Add("Picture_1.Top", part1Top)
        txtVariables.Add("Picture_1.Width", 80)
        txtVariables.Add("Picture_1.Height", 60)
        txtVariables.Add("Picture_1.DrawBitmap", True)
        txtVariables.Add("Acoustics_Titel.Show", False)
        txtVariables.Add("Acoustics_Titel.Left", 112)
        txtVariables.Add("Acoustics_Titel.Top", part4Top)
        txtVariables.Add("Acoustics_Titel.Width", 80)
        txtVariables.Add("Acoustics_Titel.Height", 60)

        ' The volume flow table is shown only for a non-silencer whose SeriesData has volume flow
        ' data.
        Dim showVolumeFlowTable As Boolean = Not _DataObject.IsSilencer AndAlso _DataObject.SeriesData.HasVolumeflowData
        txtVariables.Add("DataTable0.Show", showVolumeFlowTable)
        txtVariables.Add("DataTable0.Left", 17)
        txtVariables.Add("DataTable0.Top", part1Top)
        txtVariables.Add("DataTable0.Width", 240)
        txtVariables.Add("DataTable0.Height", 60)
        txtVariables.Add("DataTable0.ShowGrid", True)
        txtVariables.Add("DataTable0.HeaderShow", False)
        txtVariables.Add("DataTable0.HeaderAlign", 0)
        txtVariables.Add("DataTable0.HeaderWidth", 240)
        txtVariables.Add("DataTable0.NameWidth", 80)
        txtVariables.Add("DataTable0.NameShow", True)
        txtVariables.Add("DataTable0.ValueWidth", 40)
        txtVariables.Add("DataTable0.ValueShow", True)
        txtVariables.Add("DataTable1.Show", False)
        txtVariables.Add("DataTable1.Left", 112)
        txtVariables.Add("DataTable1.Top", part1Top)
        txtVariables.Add("DataTable1.Width", 80)
        txtVariables.Add("DataTable1.Height", 38)
        txtVariables.Add("DataTable1.ShowGrid", False)
        txtVariables.Add("DataTable1.HeaderShow", False)
        txtVariables.Add("DataTable1.HeaderAlign", 0)
        txtVariables.Add("DataTable1.HeaderWidth", 80)
        txtVariables.Add("DataTable1.NameWidth", 52)
        txtVariables.Add("DataTable1.NameShow", False)
        txtVariables.Add("DataTable1.ValueWidth", 30)
        txtVariables.Add("DataTable1.ValueShow", False)
        txtVariables.Add("DataTable2.Show", False)
        txtVariables.Add("DataTable2.Left", 17)
        txtVariables.Add("DataTable2.Top", part2Top)
        txtVariables.Add("DataTable2.Width", 80)
        txtVariables.Add("DataTable2.Height", 40)
        txtVariables.Add("DataTable2.ShowGrid", False)
        txtVariables.Add("DataTable2.HeaderShow", False)
        txtVariables.Add("DataTable2.HeaderAlign", 0)
        txtVariables.Add("DataTable2.HeaderWidth", 80)
        txtVariables.Add("DataTable2.NameWidth", 52)
        txtVariables.Add("DataTable2.NameShow", False)
        txtVariables.Add("DataTable2.ValueWidth", 30)
        txtVariables.Add("DataTable2.ValueShow", False)
        txtVariables.Add("DataTable3.Show", False)
        txtVariables.Add("DataTable3.Left", 112)
        txtVariables.Add("DataTable3.Top", part2Top)
        txtVariables.Add("DataTable3.Width", 80)
        txtVariables.Add("DataTable3.Height", 40)
        txtVariables.Add("DataTable3.ShowGrid", False)
        txtVariables.Add("DataTable3.HeaderShow", False)
        txtVariables.Add("DataTable3.HeaderAlign", 0)
        txtVariables.Add("DataTable3.HeaderWidth", 80)
        txtVariables.Add("DataTable3.NameWidth", 52)
        txtVariables.Add("DataTable3.NameShow", False)
        txtVariables.Add("DataTable3.ValueWidth", 30)
        txtVariables.Add("DataTable3.ValueShow", False)
        ' The acoustic table also requires acoustic data, so it can only appear when the volume
        ' flow table is shown.
        Dim showAcousticTable As Boolean = showVolumeFlowTable AndAlso _DataObject.SeriesData.HasAcousticData

        txtVariables.Add("DataTable4.Show", showAcousticTable)
        txtVariables.Add("DataTable4.Left", 17)
        ' With a built-in silencer the acoustic table moves down by 7.
        txtVariables.Add("DataTable4.Top", part2Top + If(_DataObject.HasSilencer, 7, 0))
        txtVariables.Add("DataTable4.Width", 240)
        txtVariables.Add("DataTable4.Height", 60)
        txtVariables.Add("DataTable4.ShowGrid", True)
        txtVariables.Add("DataTable4.HeaderShow", False)
        txtVariables.Add("DataTable4.HeaderAlign", 0)
        txtVariables.Add("DataTable4.HeaderWidth", 240)
        txtVariables.Add("DataTable4.NameWidth", 55)
        txtVariables.Add("DataTable4.NameShow", True)
        txtVariables.Add("DataTable4.ValueWidth", 10)
        txtVariables.Add("DataTable4.ValueShow", True)
        txtVariables.Add("ResultFirstTable.Show", False)
        txtVariables.Add("ResultFirstTable.ShowGrid", False)
        txtVariables.Add("ResultFirstTable.Header", "ResultTableHeader")
        txtVariables.Add("ResultFirstTable.Left", 17)
        txtVariables.Add("ResultFirstTable.Top", part3Top)
        txtVariables.Add("ResultFirstTable.Width", 80)
        txtVariables.Add("ResultFirstTable.NameWidth", 52)
        txtVariables.Add("ResultFirstTable.par1Width", 12)
        txtVariables.Add("ResultFirstTable.par1Show", False)
        txtVariables.Add("ResultFirstTable.par2Width", 12)
        txtVariables.Add("ResultFirstTable.par2Show", False)
        txtVariables.Add("ResultFirstTable.par3Show", False)
        txtVariables.Add("ResultSecondTable.Show", False)
        txtVariables.Add("ResultSecondTable.ShowGrid", False)
        txtVariables.Add("ResultSecondTable.Show", False)
        txtVariables.Add("ResultSecondTable.ShowGrid", False)
        txtVariables.Add("ResultSecondTable.Left", 17)
        txtVariables.Add("ResultSecondTable.Top", part3Top)
        txtVariables.Add("ResultSecondTable.Width", 80)
        txtVariables.Add("ResultSecondTable.NameShow", True)
        txtVariables.Add("ResultSecondTable.NameWidth", 31)

        ' Header1 to Header9 and par1 to par8 are first given hidden, zero-width defaults; the h <
        ' 9 test stops the par names at 8. The lines after the loop then set par1 to par3 to width
        ' 12 and shown.
        For h = 1 To 9
            txtVariables.Add($"ResultSecondTable.Header{h}", "")
            txtVariables.Add($"ResultSecondTable.Header{h}Width", 0)
            txtVariables.Add($"ResultSecondTable.Header{h}Show", False)
            If h < 9 Then
                txtVariables.Add($"ResultSecondTable.par{h}Width", 0)
                txtVariables.Add($"ResultSecondTable.par{h}Show", False)
                txtVariables.Add($"ResultSecondTable.par{h}Bold", False)
            End If
        Next

        txtVariables.Add("ResultSecondTable.par1Width", 12)
        txtVariables.Add("ResultSecondTable.par1Show", True)
        txtVariables.Add("ResultSecondTable.par2Width", 12)
        txtVariables.Add("ResultSecondTable.par2Show", True)
        txtVariables.Add("ResultSecondTable.par3Width", 12)
        txtVariables.Add("ResultSecondTable.par3Show", True)
        '' Für Bild mit eingebauter Drossel
        txtVariables.Add("layout.Show", Not _DataObject.IsSilencer AndAlso _DataObject.HasSilencer)
        txtVariables.Add("layout.Align", 2)
        txtVariables.Add("layout.Left", 17)
        txtVariables.Add("layout.Top", part2Top)
        txtVariables.Add("layout.Width", 42)
        txtVariables.Add("layout.Height", 32)
        txtVariables.Add("layoutValues.Show", Not _DataObject.IsSilencer AndAlso _DataObject.HasSilencer)
        txtVariables.Add("layoutValues.Left", 17)
        txtVariables.Add("layoutValues.Top", part2Top)
        txtVariables.Add("layoutValues.Width", 80)
        txtVariables.Add("Specification.Show", True)
        txtVariables.Add("Specification.Left", 17)
        ' Specification is placed under the lowest visible table: part3Top (plus 4 with a
        ' silencer) after the acoustic table, part2Top after the volume flow table alone, and
        ' part1Top otherwise. Example: 10 option rows, both tables shown and no silencer give 140.
        txtVariables.Add("Specification.Top", If(showAcousticTable, part3Top + If(_DataObject.HasSilencer, 4, 0), If(showVolumeFlowTable, part2Top, part1Top)))

        txtVariables.Add("InfoText.Top", 0)
        txtVariables = Nothing
    End Sub


#End Region

    ''' <summary>
    ''' Only the logo path is set here: the full startup folder path followed by \Data\LOGO.wmf,
    ''' joined by plain string concatenation.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
        Dim txtPictureVariables = LL.Variables
        Dim strLogoPath As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName & "\Data\LOGO.wmf"
        txtPictureVariables.Add("LogoPath", strLogoPath)
    End Sub


#Region "DefineVariables"
    ''' <summary>
    ''' Sets texts, visibility defaults and bitmaps. Picture_0 shows the first valid picture medium
    ''' of the product, and the other pictures are hidden with placeholder titles. Table headers
    ''' receive their own variable names as text, and layoutValues.Text names the silencer the
    ''' values were calculated with.
    ''' </summary>
    Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
        Dim skiaSharpHelper = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)()
        ' The series name loses "-Lab" and "-Vari", and an "S" is appended when the presentation
        ' of part 0 starts with "RNS". The Length > 2 test short-circuits, so Substring(0, 3) is
        ' never called on a shorter presentation.
        Dim serieOrder As String = _DataObject.NewOrdercode.Serie.Replace("-Lab", "").Replace("-Vari", "")
        If _DataObject.NewOrdercode.GetPart(0).CurrentPresentation.Length > 2 AndAlso _DataObject.NewOrdercode.GetPart(0).CurrentPresentation.Substring(0, 3) = "RNS" Then
            serieOrder = serieOrder & "S"
        End If
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim txtVariables = LL.Variables
        ' FirstOrDefault returns Nothing when no medium is both a picture and valid, which leads
        ' to the hidden branch below.
        Dim media = _DataObject.GetMedia.FirstOrDefault(Function(medium As MediaItem) medium.Type = MediaType.Picture AndAlso medium.IsValid)
        If media IsNot Nothing Then
            txtVariables.Add("Picture_0.Show", True)
            txtVariables.Add("Picture_0.DrawBitmap", True)
            txtVariables.Add("Picture_0Titel.Text", translationService.Translate(media.Text))
            ' The small image is converted by the SkiaSharp helper before it is handed to the
            ' report as the Picture_0 bitmap.
            txtVariables.Add("Picture_0.Bitmap", skiaSharpHelper.ConvertToBitmap(media.ImageSmall))
        Else
            txtVariables.Add("Picture_0.Show", False)
            txtVariables.Add("Picture_0.DrawBitmap", False)
            txtVariables.Add("Picture_0Titel.Text", String.Empty)
        End If
        txtVariables.Add("Picture_0.Path", String.Empty)
        txtVariables.Add("Picture_1.Show", False)
        txtVariables.Add("Picture_1.DrawBitmap", False)
        txtVariables.Add("Picture_1.Path", String.Empty)
        txtVariables.Add("Picture_1Titel.Text", "Titel1")
        txtVariables.Add("Picture_2.Show", False)
        txtVariables.Add("Picture_2.DrawBitmap", False)
        txtVariables.Add("Picture_2.Path", String.Empty)
        txtVariables.Add("Picture_2Titel.Text", "Titel2")
        txtVariables.Add("Picture_3.Show", False)
        txtVariables.Add("Picture_3.DrawBitmap", False)
        txtVariables.Add("Picture_3.Path", String.Empty)
        txtVariables.Add("Picture_3Titel.Text", "Titel3")
        txtVariables.Add("DiffuserType", 8192)
        txtVariables.Add("Acoustics_Titel.Text", "Acoustics_Titel")
        txtVariables.Add("DataTable0.Header", "DataTable0.Header")
        txtVariables.Add("DataTable1.Header", "DataTable1.Header")
        txtVariables.Add("DataTable1.HeaderValue", "DataTable1.HeaderValue")
        txtVariables.Add("DataTable2.Header", "DataTable2.Header")
        txtVariables.Add("DataTable2.HeaderValue", "DataTable2.HeaderValue")
        txtVariables.Add("DataTable3.Header", "DataTable3.Header")
        txtVariables.Add("DataTable3.HeaderValue", "DataTable3.HeaderValue")
        txtVariables.Add("DataTable4.HeaderValue", "DataTable4.HeaderValue")
        txtVariables.Add("ResultFirstTable.Header", "ResultFirstTable.Header")
        ''Wizard
        txtVariables.Add("DataTableXCube1.Header", "DataTableXCube1.Header")
        txtVariables.Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
        txtVariables.Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
        txtVariables.Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")

        txtVariables.Add("Wizard.Text", "")
        ' With a silencer the text reads the translated "Calculated with", then the silencer order
        ' code, then its title in parentheses, followed by a period. VB's If evaluates only the
        ' chosen branch, so SilencerData is read only when HasSilencer is True.
        txtVariables.Add("layoutValues.Text", If(_DataObject.HasSilencer, $"{translationService.Translate("Calculated with")} {_DataObject.SilencerData.OrderCode} ({_DataObject.SilencerData.SilencerData.Title}).", String.Empty))

        txtVariables.Add("DataObject.Cancel", False)
        txtVariables.Add("DataObject.IsCooling", False)
        txtVariables.Add("DataObject.IsHeating", False)
        txtVariables.Add("ShowInfoText", False)
        txtVariables.Add("InfoText", String.Empty)
        txtVariables = Nothing
    End Sub

#End Region
End Class
