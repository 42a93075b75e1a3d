' Shows the selected XCube calculation result as a read-only grid of air properties with a winter
' and a summer column. It also shows an energy efficiency logo, a Eurovent logo and two eco design
' check marks. Initialize builds the grid columns and view options, then UpdateData reads
' XCubeData.XCubeResultData.CurrentResultSelection, converts its SI values into display strings
' through the units conversion service and binds a freshly built DataTable. Grid columns and table
' columns are linked only by sharing the key constants as FieldName and column name. XCubeData
' must be assigned before Initialize or UpdateData, and with no selected result the grid gets
' labelled rows with blank values and the eco design boxes are cleared.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Productgroup.XCube.Data.Calculator
Imports System.Resources
Imports Tools.Interchange

Public Class XCubeResultAirPropertiesControl

#Region "Fields"

	''' <summary>
	''' Each key serves as grid column Name and FieldName, as DataTable column name and, for the
	''' header, as translation key, so renaming one must keep all uses in step.
	''' </summary>
	Private Const IdKey As String = "Id"
	Private Const NameKey As String = "Property"
	''' <summary>
	''' Only the single-value AddRow overload writes this key.
	''' </summary>
	Private Const ValueKey As String = "Value"

	Private Const WinterKey As String = "Winter"
	Private Const SummerKey As String = "Summer"

#End Region

#Region "Properties"

	''' <summary>
	''' Source of everything displayed; UpdateData returns at once while this is Nothing, and the
	''' logo and eco design helpers read it without a null check.
	''' </summary>
	Public Property XCubeData As XCubeData

#End Region

#Region "Methods"

#Region "Initialize"

	Public Sub New()

		InitializeComponent()
	End Sub

	''' <summary>
	''' UpdateData runs twice along this path, once inside InitializeControls and once here, which
	''' only rebinds the same result.
	''' </summary>
	Public Sub Initialize()

		InitializeControls()
		AddEventHandler()
		UpdateData(True)
	End Sub

	Private Sub InitializeControls()

		' Columns must exist before the view options and the data binding are applied.
		InitializeAirPropertyGridControl()

		SetGridViewOptions(airPropertiesGridView, True)

		UpdateData(True)
	End Sub

	Private Sub InitializeAirPropertyGridControl()

		Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

		Dim view = airPropertiesGridView
		' Clearing first means a repeated call replaces the columns instead of adding duplicates.
		view.Columns.Clear()

		' Indexes start at 1 so AddGridColumn can tell the property column (1) from the value
		' columns (2 and 3).
		AddGridColumn(1, view, NameKey, translatingService.Translate(NameKey))
		AddGridColumn(2, view, WinterKey, translatingService.Translate(WinterKey))
		AddGridColumn(3, view, SummerKey, translatingService.Translate(SummerKey))

	End Sub

	Private Sub AddEventHandler()

	End Sub

	Private Sub RemoveEventHandler()

	End Sub

#End Region

#Region "UI Render Logic"

	''' <summary>
	''' Keeps the grid read-only in practice: columns can be moved, resized and sorted, but
	''' filtering, grouping and the column and footer menus are off, and selection is one whole row
	''' at a time.
	''' </summary>
	Private Sub SetGridViewOptions(gridView As GridView, showHeaders As Boolean)

		gridView.OptionsCustomization.AllowColumnMoving = True
		gridView.OptionsCustomization.AllowColumnResizing = True
		gridView.OptionsCustomization.AllowFilter = False
		gridView.OptionsCustomization.AllowGroup = False
		gridView.OptionsCustomization.AllowSort = True

		gridView.OptionsMenu.EnableColumnMenu = False
		gridView.OptionsMenu.EnableFooterMenu = False
		gridView.OptionsMenu.EnableGroupPanelMenu = False

		' Set Selection mode
		gridView.OptionsSelection.EnableAppearanceFocusedCell = False
		gridView.OptionsSelection.EnableAppearanceFocusedRow = True
		gridView.OptionsSelection.MultiSelect = False
		gridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect

		' Show Tooltips
		gridView.OptionsHint.ShowColumnHeaderHints = False

		' Enable Navigation
		gridView.OptionsNavigation.UseTabKey = False

		' Configuration Layout
		gridView.OptionsView.ColumnAutoWidth = True
		gridView.OptionsView.ShowColumnHeaders = showHeaders
		gridView.OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
		gridView.OptionsView.ShowGroupPanel = False
		gridView.OptionsView.ShowIndicator = False
	End Sub

	''' <summary>
	''' Creates a non-editable column bound to the table column of the same name, with wrapped,
	''' centred header text, and adds it to the view.
	''' </summary>
	Private Function AddGridColumn(visibleIndex As Integer, gridView As GridView, name As String, caption As String) _
			As GridColumn

		Dim column As GridColumn = New GridColumn()
		column.Name = name
		column.FieldName = name
		column.Caption = caption
		column.VisibleIndex = visibleIndex
		column.Visible = True
		column.OptionsColumn.AllowEdit = False
		column.MinWidth = 70

		column.AppearanceHeader.Options.UseTextOptions = True
		With column.AppearanceHeader.TextOptions
			.WordWrap = WordWrap.Wrap
			.Trimming = Trimming.None
			.VAlignment = VertAlignment.Center
			.HAlignment = HorzAlignment.Center
		End With

		column.AppearanceCell.Options.UseTextOptions = True
		' Value columns (index 2 and 3) right-align their cells; the property column keeps the
		' default alignment and gets a minimum width of 100 instead of 70.
		If column.VisibleIndex > 1 Then
			column.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
		Else
			column.MinWidth = 100
		End If
		
		gridView.Columns.Add(column)

		Return column
	End Function

#End Region

	''' <summary>
	''' Re-reads the translated texts; each tooltip puts its year between two translated fragments,
	''' e.g. the requirements text, then 2016, then the complied text.
	''' </summary>
	Public Sub UpdateLanguage()

		Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
		LbCtrlXCubeCofiguratorRemark.Text = translatingService.Translate("XCubeCofiguratorRemark")
		lbCtrlXCubeRltRemark.Text = translatingService.Translate("XCubeRltRemark")

		lbEcoDesign2016.ToolTip = $"{translatingService.Translate("Eco design requirements for RVUs")} 2016 {translatingService.Translate("complied")}"
		lbEcoDesign2018.ToolTip = $"{translatingService.Translate("Eco design requirements for RVUs")} 2018 {translatingService.Translate("complied")}"

		'eco design 2016 control
		lbEcoDesign2016.Text = $"{translatingService.Translate("Eco design")}{"    2016"}"

	End Sub

	Public Sub UpdateSystemOfUnits()
	End Sub

	Public Sub UpdatePriceSettings()

	End Sub

	Public Sub UpdateMarketArea()
	End Sub

	''' <summary>
	''' A table built from Nothing holds only the four rows that are always added (temperature and
	''' humidity behind HRS, total capacity, condensate), all with blank values. The logos are not
	''' touched here and keep their last state.
	''' </summary>
	Private Sub CleanResult()
		airPropertiesGridControl.DataSource = CreateAirPropertiesDataTable(Nothing)
		UpdateEcoDesign()
	End Sub

	''' <summary>
	''' With writeToControl False nothing happens; only the True path reads the current selection
	''' and pushes it into the grid, the logos and the eco design boxes.
	''' </summary>
	Public Sub UpdateData(writeToControl As Boolean)

		If XCubeData Is Nothing Then Return

		If writeToControl Then


			Dim result = XCubeData.XCubeResultData.CurrentResultSelection
			If result Is Nothing Then
				CleanResult()
				Return
			End If

			BindAirPropertiesDataSource(CreateAirPropertiesDataTable(result))

			' Logo classes are set before the logos are shown; if UpdateEfficiencyLogo throws for
			' an unmapped label, the remaining steps do not run.
			UpdateEfficiencyLogo()
			EfficiencyLogo.Visible = True

			UpdateEuroventLogo()
			EuroventLogo.Visible = True

			UpdateEcoDesign()

		End If

	End Sub

	Private Sub BindAirPropertiesDataSource(dataTable As DataTable)

		airPropertiesGridControl.DataSource = dataTable
	End Sub

	''' <summary>
	''' A new table is built on every call rather than editing the bound one, so rebinding always
	''' replaces the whole grid content.
	''' </summary>
	Private Function CreateAirPropertiesDataTable(result As XCubeResult) As DataTable

		Dim dataTable As New DataTable("XCubeAirPropertyResults")
		dataTable.Columns.Clear()

		AddAirPropertiesColumns(dataTable)
		ToPopulateAirProperties(dataTable, result)

		Return dataTable
	End Function

	Private Sub AddAirPropertiesColumns(table As DataTable)

		AddColumn(table, NameKey, GetType(String))
		AddColumn(table, WinterKey, GetType(String))
		AddColumn(table, SummerKey, GetType(String))
	End Sub

	''' <summary>
	''' Formats velocity rounded to two decimals in m/s, the H, V and P classes, and the SFPv value
	''' rounded to a whole number followed by its class. With no result every value is blank, but
	''' all five labelled rows are still added through the single-value AddRow.
	''' </summary>
	Private Sub ToPopulateProperties(dataTable As DataTable, result As XCubeResult)

		Dim translatingSercive = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
		Dim velocity As String = ""
		Dim hClass As String = ""
		Dim vClass As String = ""
		Dim pClass As String = ""
		Dim sfpValue As String = ""

		If result IsNot Nothing Then
			velocity = $"{Math.Round(result.Geschwindigkeit, 2)} m/s"
			hClass = result.HKlasse.ToString()
			vClass = result.VKlasse.ToString()
			pClass = result.PKlasse.ToString()
			sfpValue = $"{Math.Round(result.SFPvWert, 0)} Ws/m³/ {result.SFPvClass.ToString()}"
		End If

		AddRow(dataTable, translatingSercive.Translate("Air velocity"), velocity)
		AddRow(dataTable, translatingSercive.Translate("Class H"), hClass)
		AddRow(dataTable, translatingSercive.Translate("Class V"), vClass)
		AddRow(dataTable, translatingSercive.Translate("Class P"), pClass)
		AddRow(dataTable, translatingSercive.Translate("SFPv value") & "/" & translatingSercive.Translate("SFP class"), sfpValue)
	End Sub

	''' <summary>
	''' Builds the unit-label helper from the SystemOfUnitsShortCut of the settings service's
	''' unsaved unit settings.
	''' </summary>
	Private Shared Function GetMetricShortCut() As clsUnits

		Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
		Dim unsavedSettings = settingsService.GetUnsavedSettings(Of SettingsUnitsData)(Nothing)
		Dim shortCut As String = unsavedSettings.SystemOfUnitsShortCut
		Dim units As New clsUnits(shortCut)

		Return units
	End Function

	''' <summary>
	''' Every value starts empty, so missing inputs give blank cells rather than errors. Each number
	''' is converted from SI to UI before the unit label from GetMetricShortCut is appended.
	''' </summary>
	Private Sub ToPopulateAirProperties(dataTable As DataTable, result As XCubeResult)

		Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
		Dim systemOfUnitsConversionService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)
		Dim units As clsUnits = XCubeResultAirPropertiesControl.GetMetricShortCut()

		Dim tempAfterHrs As String = ""
		Dim relHumAfterHrs As String = ""
		Dim waterCondensation As String = ""

		Dim tempBehindSummerHrs As String = ""
		Dim relHumBehindSummerHrs As String = ""
		Dim waterCondensationSummer As String = ""


		Dim tempSupplyAir As String = ""
		Dim relHumSupplyAir As String = ""
		Dim heaterCoolerPower As String = ""

		Dim tempSummerSupplyAir As String = ""
		Dim relHumSummerSupplyAir As String = ""
		Dim heaterSummerCoolerPower As String = ""
		Dim totalHeatCapacity As String = String.Empty
		Dim totalSummerHeatCapacity As String = String.Empty

		Dim totalHeatCapacityDouble = 0.0
		Dim totalSummerHeatCapacityDouble = 0.0

		' Both winter and summer HRS values are required. If either is missing, the HRS cells and
		' the winter supply air values stay blank and the HRS part of both totals stays zero.
		If result IsNot Nothing AndAlso result.WrgValuesWinter IsNot Nothing AndAlso result.WrgValuesSummer IsNot Nothing Then

			Dim wrgWinter = result.WrgValuesWinter
			Dim wrgSummer = result.WrgValuesSummer

			' Temperatures are formatted with one decimal, relative humidity with none, and power
			' and condensate with two.
			tempAfterHrs = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgWinter.SupplyTemperaturHinterWRG, clsUnits.eUnit.Temperature):0.0} {units.Unit(clsUnits.eUnit.Temperature)}"
			relHumAfterHrs = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgWinter.SupplyRelFeuchteHinterWRG, clsUnits.eUnit.PercentRH):0} {units.Unit(clsUnits.eUnit.PercentRH)}"
			totalHeatCapacity = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgWinter.WaermeleistungQ, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"
			' The raw SI capacity is kept separately so heater and pre-heater contributions can be
			' added before a single conversion of the sum.
			totalHeatCapacityDouble = wrgWinter.WaermeleistungQ
			waterCondensation = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgWinter.Wasserkondensation, clsUnits.eUnit.VolumenfluidExternVER):0.00} {units.Unit(clsUnits.eUnit.VolumenfluidExternVER)}"

			''''''''' Summer
			tempBehindSummerHrs = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgSummer.SupplyTemperaturHinterWRG, clsUnits.eUnit.Temperature):0.0} {units.Unit(clsUnits.eUnit.Temperature)}"
			relHumBehindSummerHrs = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgSummer.SupplyRelFeuchteHinterWRG, clsUnits.eUnit.PercentRH):0} {units.Unit(clsUnits.eUnit.PercentRH)}"
			totalSummerHeatCapacity = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgSummer.WaermeleistungQ, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"
			totalSummerHeatCapacityDouble = wrgSummer.WaermeleistungQ

			waterCondensationSummer = $"{systemOfUnitsConversionService.ConvertFromSItoUI(wrgSummer.Wasserkondensation, clsUnits.eUnit.VolumenfluidExternVER):0.00} {units.Unit(clsUnits.eUnit.VolumenfluidExternVER)}"

			' Each PWWOut value is skipped when it is NaN, leaving its winter cell blank.
			If result.PWWOut IsNot Nothing Then

				If Not Double.IsNaN(result.PWWOut.AirOutTemperature) Then
					tempSupplyAir = $"{systemOfUnitsConversionService.ConvertFromSItoUI(result.PWWOut.AirOutTemperature, clsUnits.eUnit.Temperature):0.0} {units.Unit(clsUnits.eUnit.Temperature)}"
				End If

				If Not Double.IsNaN(result.PWWOut.AirOutHumidity) Then
					relHumSupplyAir = $"{systemOfUnitsConversionService.ConvertFromSItoUI(result.PWWOut.AirOutHumidity, clsUnits.eUnit.PercentRH):0} {units.Unit(clsUnits.eUnit.PercentRH)}"
				End If

				If Not Double.IsNaN(result.PWWOut.Power) Then
					heaterCoolerPower = $"{systemOfUnitsConversionService.ConvertFromSItoUI(result.PWWOut.Power, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"
				End If

			End If

		End If

		' Worked example in SI: winter HRS 5 and heater capacity 2, plus pre-heater electrical
		' power 1, give a displayed winter total of 8. Without WRG values the HRS part is 0, so
		' the total is heater plus pre-heater only.
		If result IsNot Nothing AndAlso result.ReportData IsNot Nothing AndAlso result.ReportData.HeaterData IsNot Nothing Then

			totalHeatCapacity = $"{systemOfUnitsConversionService.ConvertFromSItoUI(totalHeatCapacityDouble + result.ReportData.HeaterData.Capacity, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"
			totalHeatCapacityDouble += result.ReportData.HeaterData.Capacity
		End If

		' The pre-heater power goes only into the displayed string, not into the running sum, so a
		' contribution added after this step would drop it from the total.
		If result IsNot Nothing AndAlso result.ReportData IsNot Nothing AndAlso result.ReportData.PreHeaterData IsNot Nothing Then

			totalHeatCapacity = $"{systemOfUnitsConversionService.ConvertFromSItoUI(totalHeatCapacityDouble + result.ReportData.PreHeaterData.ElectricalPower, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"
		End If

		' Cooler data fills the summer supply air and power cells and subtracts the cooler
		' capacity from the summer HRS capacity. For example, 3 minus 1 gives a summer total of 2
		' before conversion; without cooler data the summer total stays the plain HRS value.
		If result IsNot Nothing AndAlso result.ReportData IsNot Nothing AndAlso result.ReportData.CoolerData IsNot Nothing Then

			With result.ReportData.CoolerData
				tempSummerSupplyAir = $"{systemOfUnitsConversionService.ConvertFromSItoUI(.AirOutTemperature, clsUnits.eUnit.Temperature):0.0} {units.Unit(clsUnits.eUnit.Temperature)}"
				relHumSummerSupplyAir = $"{systemOfUnitsConversionService.ConvertFromSItoUI(.AirOutHumidity, clsUnits.eUnit.PercentRH):0} {units.Unit(clsUnits.eUnit.PercentRH)}"
				heaterSummerCoolerPower = $"{systemOfUnitsConversionService.ConvertFromSItoUI(.Capacity, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"

				totalSummerHeatCapacity = $"{systemOfUnitsConversionService.ConvertFromSItoUI(totalSummerHeatCapacityDouble - result.ReportData.CoolerData.Capacity, clsUnits.eUnit.Power):0.00} {units.Unit(clsUnits.eUnit.Power)}"

			End With
		End If

		AddRow(dataTable, translatingService.Translate("Temp. behind HRS"), tempAfterHrs, tempBehindSummerHrs)
		AddRow(dataTable, translatingService.Translate("Rel. humidity behind HRS"), relHumAfterHrs, relHumBehindSummerHrs)
		' Supply air and power rows depend only on the winter values. Summer cooler values are
		' therefore not shown when PWWOut is missing or its corresponding values are NaN.
		If Not String.IsNullOrEmpty(tempSupplyAir) OrElse Not String.IsNullOrEmpty(relHumSupplyAir) Then
			AddRow(dataTable, translatingService.Translate("Temp. Supply air"), tempSupplyAir, tempSummerSupplyAir)
			AddRow(dataTable, translatingService.Translate("Rel.  Humidity supply air"), relHumSupplyAir, relHumSummerSupplyAir)
		End If

		If Not String.IsNullOrEmpty(heaterCoolerPower) Then
			AddRow(dataTable, translatingService.Translate("Power heater/cooler"), heaterCoolerPower, heaterSummerCoolerPower)
		End If

		' Total capacity and condensate rows are always added, which keeps four rows even when
		' result is Nothing.
		AddRow(dataTable, translatingService.Translate("Total thermal capacity"), totalHeatCapacity, totalSummerHeatCapacity)

		AddRow(dataTable, translatingService.Translate("Condensate"), waterCondensation, waterCondensationSummer)
	End Sub

	''' <summary>
	''' The column name must match a grid column FieldName for its values to appear in the grid.
	''' </summary>
	Private Shared Function AddColumn(dataTable As DataTable, columnName As String, type As Type) As DataColumn

		Dim column As New DataColumn(columnName)
		column.DataType = type
		dataTable.Columns.Add(column)

		Return column
	End Function

	''' <summary>
	''' Writes one value into the ValueKey column, so the table needs a column with that name.
	''' </summary>
	Private Sub AddRow(dataTable As DataTable, propertyName As String, value As String)

		Dim dataRow = dataTable.NewRow()
		dataRow(NameKey) = propertyName
		dataRow(ValueKey) = value
		dataTable.Rows.Add(dataRow)
	End Sub

	''' <summary>
	''' Fills the property, winter and summer cells of one new row; rows appear in the grid in the
	''' order of the calls.
	''' </summary>
	Private Sub AddRow(dataTable As DataTable, propertyName As String, winterValue As String, summerValue As String)

		Dim dataRow = dataTable.NewRow()
		dataRow(NameKey) = propertyName
		dataRow(WinterKey) = winterValue
		dataRow(SummerKey) = summerValue
		dataTable.Rows.Add(dataRow)
	End Sub

	''' <summary>
	''' Reads the selection again instead of taking it as an argument; with no selection the logo
	''' keeps its previous class.
	''' </summary>
	Private Sub UpdateEfficiencyLogo()
		Dim XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
		If XCubeResult Is Nothing Then
			Return
		End If

		Dim label As EnergyLabel = XCubeResult.EnergyLabel
		EfficiencyLogo.[Class] = ToEfficiencyClass(label)
	End Sub

	Private Sub UpdateEuroventLogo()
		Dim XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection
		If XCubeResult Is Nothing Then
			Return
		End If

		' The Eurovent class is assigned as it is, without the mapping step used for the energy
		' label.
		Dim euroventLabel As EuroventClass = XCubeResult.EuroventLabel
		EuroventLogo.[Class] = euroventLabel
	End Sub

	''' <summary>
	''' A missing result, or either compliance flag missing, empties both boxes. Otherwise each box
	''' shows the checked image only when its own flag is True.
	''' </summary>
	Private Sub UpdateEcoDesign()

		Dim result = XCubeData.XCubeResultData.CurrentResultSelection

		If IsNothing(result) OrElse IsNothing(result.EcoDesign2016Complied) OrElse IsNothing(result.EcoDesign2018Complied) Then

			lbEcoDesign2016.Appearance.Image = My.Resources.CheckBoxEmpty
			lbEcoDesign2018.Appearance.Image = My.Resources.CheckBoxEmpty

		Else

			'eco design 2016 control
			If result.EcoDesign2016Complied.GetValueOrDefault Then
				lbEcoDesign2016.Appearance.Image = My.Resources.CheckBoxHS
			Else
				lbEcoDesign2016.Appearance.Image = My.Resources.CheckBoxEmpty
			End If

			'eco design 2018 control
			If result.EcoDesign2018Complied.GetValueOrDefault Then
				lbEcoDesign2018.Appearance.Image = My.Resources.CheckBoxHS
			Else
				lbEcoDesign2018.Appearance.Image = My.Resources.CheckBoxEmpty
			End If
		End If

	End Sub

	''' <summary>
	''' Maps only A, B, C and APlus; any other label throws InvalidOperationException, which neither
	''' UpdateEfficiencyLogo nor UpdateData catches.
	''' </summary>
	Private Function ToEfficiencyClass(label As EnergyLabel) As EfficiencyClass
		Select Case label
			Case EnergyLabel.A : Return EfficiencyClass.A
			Case EnergyLabel.B : Return EfficiencyClass.B
			Case EnergyLabel.C : Return EfficiencyClass.C
			Case EnergyLabel.APlus : Return EfficiencyClass.APlus
			Case Else : Throw New InvalidOperationException("Ungültiges Energielabel")
		End Select
	End Function

#End Region


End Class
