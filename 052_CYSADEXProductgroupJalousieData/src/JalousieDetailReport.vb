' Produces the ListLabel detail report for one jalousie product by overriding the report base
' class hooks. Each hook supplies a data table, a layout position or a report variable. The
' constructor stores the jalousie data and the two services, and every hook then reads them
' without writing back to the data object. Most table hooks take the base table and append a
' single row of empty strings. CreateResultDataTable builds the visible result rows and also
' registers the footnote variable "layoutValues.Text", which DefineLayout positions. DefineLayout
' derives its vertical positions from the option table's row count, and DefinePhotos chooses the
' drawing by the split direction.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Drawing
Imports Utilities = CYSADEX.Core.Extensions
Imports CommonServiceLocator
Imports evrilix.ListLabel23
Imports Tools
Imports Tools.Interchange

''' <summary>
''' Report for a single JalousieData instance. The table overrides mostly start from the base
''' implementation's table and extend it, while the layout, variable and photo overrides add
''' ListLabel variables directly.
''' </summary>
Public Class JalousieDetailReport
	Inherits ProductDataDetailReportBase

#Region "private members"
	''' <summary>
	''' Kept in addition to the base copy so that CreateResultDataTable can read the unit system
	''' from the user settings.
	''' </summary>
	Private _SettingsService As ISettingsService
	''' <summary>
	''' Supplies every row label, footnote and photo title. DefinePhotos also fetches a second
	''' translator from the service locator for the split-drawing title.
	''' </summary>
	Private _TranslationService As ITranslatingService
	''' <summary>
	''' Held as the concrete JalousieData so hooks can reach jalousie-only members, while DataObject
	''' exposes it only as IProductData. It is set once in the constructor and never replaced here.
	''' </summary>
	Private _DataObject As JalousieData

#End Region

#Region "ctor"

	''' <summary>
	''' Initializes a new instance of the class.
	''' </summary>
	''' <param name="value">The jalousie data.</param>
	''' <param name="settingsService">The settings service.</param>
	Public Sub New(ByVal value As JalousieData, ByVal settingsService As ISettingsService, translationService As ITranslatingService)
		' The base receives the same services; they are stored again below because the base fields
		' are not visible to this class.
		MyBase.New(settingsService, translationService)
		_SettingsService = settingsService
		_TranslationService = translationService
		_DataObject = value
	End Sub

#End Region

#Region "properties"

	''' <summary>
	''' Returns the stored jalousie data through the product-data interface the base class works
	''' with.
	''' </summary>
	Public Overrides ReadOnly Property _
		DataObject As Core.Model.Positions.IProductData
		Get
			Return _DataObject
		End Get
	End Property

#End Region

#Region "protected methods"

	''' <summary>
	''' Creates data table for options.
	''' </summary>
	''' <param name="target">The target of result.</param>
	Protected Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.ListLabel) As DataTable

		' The target argument is not used, so every target gets the same option table built by the
		' jalousie data.
		Return _DataObject.CreateOptionsTable()
	End Function


	''' <summary>
	''' Creates data table and fills with data.
	''' </summary>
	''' <param name="LL">The LL.</param>
	Protected Overrides Function CreateDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
		' The base builds the table and its columns; FillDataTable then appends the jalousie rows
		' to that same instance.
		Dim dt As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)

		_DataObject.FillDataTable(dt)

		' Appends a trailing row whose three empty values fill the first three columns. DataTable
		' throws if the table has fewer than three columns.
		dt.Rows.Add("", "", "")

		Return dt
	End Function

	''' <summary>
	''' Same pattern as the hooks below: take the base table and append one blank row. Each column
	''' named here must exist in the base table, or the DataRow indexer throws.
	''' </summary>
	Protected Overrides Function CreateInputDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim table As DataTable = MyBase.CreateInputDataTable(ll, WizardDataAvailable)
		Dim row As DataRow

		row = table.NewRow()
		row("Parameter") = ""
		row("Value") = ""
		table.Rows.Add(row)

		Return table
	End Function

	''' <summary>
	''' Appends one blank row that fills the Parameter and three value columns.
	''' </summary>
	Protected Overrides Function CreateDataTableFirst(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim table As DataTable = MyBase.CreateDataTableFirst(ll, WizardDataAvailable)
		Dim row As DataRow

		row = table.NewRow()
		row("Parameter") = ""
		row("Value1") = ""
		row("Value2") = ""
		row("Value3") = ""
		table.Rows.Add(row)

		Return table
	End Function

	''' <summary>
	''' Like the other blank-row hooks, but this table also has a Boolean Underline column, which is
	''' set to False rather than to an empty string.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube2(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim table As DataTable = MyBase.CreateDataTableXCube2(ll, WizardDataAvailable)
		Dim row As DataRow

		row = table.NewRow()
		row("Parameter") = ""
		row("Value1") = ""
		row("Value2") = ""
		row("Value3") = ""
		row("Underline") = False
		table.Rows.Add(row)

		Return table
	End Function

	''' <summary>
	''' Appends one blank row with Parameter and three value columns.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube3(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim table As DataTable = MyBase.CreateDataTableXCube3(ll, WizardDataAvailable)
		Dim row As DataRow

		row = table.NewRow()
		row("Parameter") = ""
		row("Value1") = ""
		row("Value2") = ""
		row("Value3") = ""
		table.Rows.Add(row)

		Return table
	End Function

	''' <summary>
	''' Appends one blank row with Parameter and three value columns.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube4(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim table As DataTable = MyBase.CreateDataTableXCube4(ll, WizardDataAvailable)
		Dim row As DataRow

		row = table.NewRow()
		row("Parameter") = ""
		row("Value1") = ""
		row("Value2") = ""
		row("Value3") = ""
		table.Rows.Add(row)

		Return table
	End Function

	''' <summary>
	''' This table only needs Parameter and Value1 filled in the blank row.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube5(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim table As DataTable = MyBase.CreateDataTableXCube5(ll, WizardDataAvailable)
		Dim row As DataRow

		row = table.NewRow()
		row("Parameter") = ""
		row("Value1") = ""
		table.Rows.Add(row)

		Return table
	End Function

	''' <summary>
	''' Creates result datatable.
	''' </summary>
	''' <returns>The table.</returns>
	Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable

		' The base table provides the Name, par1, par2, par3, Dim and isFirstTable columns, which
		' every row below fills.
		Dim table As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
		Dim row As DataRow = Nothing
		Dim textforlayout As New System.Text.StringBuilder
		' Set by any failed range check and never reset. At the end it adds the "*1)" footnote.
		Dim valuesoutofrange As Boolean = False
		' Set when the duct velocity exceeds 8. It adds the "*2)" footnote at the end.
		Dim velocityTooHigh As Boolean = False
		' Used only for the unit label in the height-split dimension text.
		Dim unitsMetric As clsUnits = UnitsHelper.GetMetricShortCut()
		' The unit system chosen in the user settings drives every converted value and unit label
		' below, and it decides whether the US branches run.
		Dim unitsSystemSettings As clsUnits = New clsUnits(_SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
		Dim u As Interchange.clsUnits

		u = unitsSystemSettings

		#Region "Geteilt Breite/Höhe"
		' Geteilt Breite/Höhe
		If _DataObject.SplitDirection <> CYSADEX.Productgroup.Jalousie.Data.SplitDirection.None Then
			' The first argument is the width for a width split and the height otherwise. Both
			' full dimensions and the direction are passed as well, so the helper can return the
			' size of one part.
			Dim splitvalue As Integer = JalousieTechnicalData.CalculateSplitValue(If(_DataObject.SplitDirection = SplitDirection.Width, _DataObject.GetWidth(), _DataObject.GetHeight()), _DataObject.GetHeight(), _DataObject.GetWidth(), _DataObject.SplitDirection)
			Dim strDimDisplay As String = String.Empty
			Dim strDimInfo As String = String.Empty

			' In the US branch the values are converted for display and a second text with the raw
			' millimetre values is prepared. Otherwise the raw numbers are shown without a unit,
			' for example 600 x 400, and strDimInfo stays empty.
			Select Case _DataObject.SplitDirection
				Case SplitDirection.Width
					If u.Location = "US" Then
						Dim unitselectHeight As String = u.DisplayValue(_DataObject.GetHeight(), clsUnits.eUnit.length)
						Dim unitselectSplitValue As String = u.DisplayValue(splitvalue, clsUnits.eUnit.length)
						strDimDisplay = String.Format("{0} x {1} {2}", unitselectSplitValue, unitselectHeight, u.Unit(clsUnits.eUnit.length))
						strDimInfo = String.Format("({0} x {1} mm)", splitvalue, _DataObject.GetHeight())
					Else
						strDimDisplay = String.Format("{0} x {1}", splitvalue, _DataObject.GetHeight())
					End If
				Case SplitDirection.Height
					If u.Location = "US" Then
						Dim unitselectSplitValue As String = u.DisplayValue(splitvalue, clsUnits.eUnit.length)
						Dim unitselectWidth As String = u.DisplayValue(_DataObject.GetWidth(), clsUnits.eUnit.length)
						strDimDisplay = String.Format("{0} x {1} {2}", unitselectWidth, unitselectSplitValue, unitsMetric.Unit(clsUnits.eUnit.length))
						strDimInfo = String.Format("({0} x {1} mm)", _DataObject.GetWidth(), splitvalue)
					Else
						strDimDisplay = String.Format("{0} x {1}", _DataObject.GetWidth(), splitvalue)
					End If
			End Select

			row = table.NewRow()
			' Choose is 1-based, so an enum value of 0 gives the empty string, 1 gives the
			' B-dimension label and 2 gives the H-dimension label.
			row("Name") = CStr(Utilities.VBLang.Choose(CInt(_DataObject.SplitDirection) + 1, String.Empty, _TranslationService.Translate("Subdivided on B dimension"), _TranslationService.Translate("Subdivided on H dimension"))).ToString()
			' The count of two is fixed text, followed by the translated damper label and "à"
			' before the dimension text in par2.
			row("par1") = String.Format("2 {0} à", _TranslationService.Translate("Multileaf dampers"))
			row("par2") = String.Format("{0}", strDimDisplay)
			row("par3") = String.Empty
			row("Dim") = String.Empty
			row("isFirstTable") = True
			table.Rows.Add(row)

			' Only the US branch fills strDimInfo, so the extra row with millimetre values appears
			' only there.
			If Not String.IsNullOrEmpty(strDimInfo) Then
				row = table.NewRow()
				row("Name") = String.Empty
				row("par1") = String.Empty
				row("par2") = strDimInfo
				row("par3") = String.Empty
				row("Dim") = String.Empty
				row("isFirstTable") = True
				table.Rows.Add(row)
			End If
		End If
		#End Region ' Geteilt Breite/Höhe

		#Region "Luftvolumenstrom"
		' Luftvolumenstrom
		row = table.NewRow()
		' The same StringBuilder is reused for every row, so it is cleared before each new text.
		textforlayout.Clear()
		textforlayout.AppendFormat("{0}:", _TranslationService.Translate("Volume flow"))
		' When between reports the flow outside its limits, "*1)" is appended to the label and the
		' shared out-of-range flag is set.
		If Not MinMaxValue.between(_DataObject.AirVolumeflow) Then
			textforlayout.Append(" *1)")
			valuesoutofrange = True
		End If
		row("Name") = textforlayout.ToString()

		row("par1") = u.valueWithUnitsToString(_DataObject.AirVolumeflow.Value, clsUnits.eUnit.airflow, " ")

		textforlayout.Clear()
		textforlayout.AppendFormat("({0}…{1})", u.DisplayValue(_DataObject.AirVolumeflow.MinValue, clsUnits.eUnit.airflow), u.valueWithUnitsToString(_DataObject.AirVolumeflow.MaxValue, clsUnits.eUnit.airflow, " "))
		' The min…max range text is shown only for an invalid flow. isFirstTable then copies the
		' validity, so an invalid flow row gets False.
		row("par2") = If(_DataObject.IsAirVolumeflowValid, String.Empty, textforlayout.ToString())
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = _DataObject.IsAirVolumeflowValid
		table.Rows.Add(row)
		#End Region

		#Region "Luftgeschwindigkeit/-durchlassgeschwindigkeit"
		' Luftgeschwindigkeit/-durchlassgeschwindigkeit
		row = table.NewRow()
		textforlayout.Clear()
		textforlayout.AppendFormat("{0}:", _TranslationService.Translate("Duct air velocity"))
		Dim RangeAirVelocityMin As Double = _DataObject.RangeAirVelocity.MinValue
		Dim RangeAirVelocityMax As Double = _DataObject.RangeAirVelocity.MaxValue
		Dim airVelocityVal As Double = _DataObject.AirVelocity.Value

		' A NaN bound counts as no bound. For example, with a range of 1 to 6, a velocity of 7 is
		' flagged, and with a NaN maximum it is not flagged.
		If (Not Double.IsNaN(RangeAirVelocityMin) AndAlso RangeAirVelocityMin > airVelocityVal) OrElse
			(Not Double.IsNaN(RangeAirVelocityMax) AndAlso airVelocityVal > RangeAirVelocityMax) Then
			textforlayout.Append(" *1)")
			valuesoutofrange = True
		End If
		row("Name") = textforlayout.ToString()
		textforlayout.Clear()
		textforlayout.AppendFormat("{0}", u.valueWithUnitsToString(_DataObject.AirVelocity.Value, clsUnits.eUnit.lft, " "))
		' The unconverted value is compared with 8, which matches the "8 m/s" or "1575 fpm" limit
		' named in the "*2)" footnote.
		If _DataObject.AirVelocity.Value > 8 Then
			textforlayout.Append(" *2)")
			velocityTooHigh = True
		End If
		row("par1") = textforlayout.ToString()

		textforlayout.Clear()
		textforlayout.AppendFormat("({0}…{1})", u.DisplayValue(_DataObject.AirVelocity.MinValue, clsUnits.eUnit.velocity), u.valueWithUnitsToString(_DataObject.AirVelocity.MaxValue, clsUnits.eUnit.lft, " "))
		' Unlike the flow row, the range text here appears only when the flow is valid.
		row("par2") = If(_DataObject.IsAirVolumeflowValid, textforlayout.ToString(), String.Empty)
		row("par3") = String.Empty
		row("Dim") = String.Empty
		' Returns True when the flow is invalid or an earlier check has already failed; otherwise
		' it returns velocityTooHigh. For example, a valid flow, no failures and a velocity of 5
		' give False.
		row("isFirstTable") = If(Not _DataObject.IsAirVolumeflowValid OrElse valuesoutofrange, True, velocityTooHigh)
		table.Rows.Add(row)

		#End Region

		#Region "Anströmwinkel"
		' Anströmwinkel
		row = table.NewRow()
		row("Name") = String.Format("{0}:", _TranslationService.Translate("Flap angle"))
		' The angle is printed unconverted; only the degree unit label comes from the unit system.
		row("par1") = String.Format("{0} {1}", _DataObject.Angle, u.Unit(clsUnits.eUnit.degrees))
		row("par2") = String.Empty
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Ausführung bzw. Bauform"
		row = table.NewRow()
		row("Name") = String.Format("{0}:", _TranslationService.Translate("Construction type"))
		' The construction type is written exactly as the data object provides it.
		row("par1") = _DataObject.ConstructionType
		row("par2") = String.Empty
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Druckverlust Stelleinheit"
		row = table.NewRow()
		textforlayout.Clear()
		textforlayout.AppendFormat("{0}:", _TranslationService.Translate("Pressure drop"))
		Dim RangeAirPressureDropMin As Double = _DataObject.RangeAirPressureDrop.MinValue
		Dim RangeAirPressureDropMax As Double = _DataObject.RangeAirPressureDrop.MaxValue
		Dim airPressureDropVal As Double = _DataObject.AirPressureDrop.Value

		' Same NaN-guarded limit check as for velocity, this time against the pressure-drop range.
		If (Not Double.IsNaN(RangeAirPressureDropMin) AndAlso RangeAirPressureDropMin > airPressureDropVal) OrElse
			(Not Double.IsNaN(RangeAirPressureDropMax) AndAlso airPressureDropVal > RangeAirPressureDropMax) Then
			textforlayout.Append(" *1)")
			valuesoutofrange = True
		End If
		row("Name") = textforlayout.ToString()

		' AirPressureDropDisplay is already formatted text, so only the unit label is appended.
		row("par1") = String.Format("{0} {1}", _DataObject.AirPressureDropDisplay, u.Unit(clsUnits.eUnit.pressuredrop))

		textforlayout.Clear()
		' The range shown comes from RangeAirPressureDrop, the same bounds used in the check
		' above.
		textforlayout.AppendFormat("({0}…{1})", u.DisplayValue(RangeAirPressureDropMin, clsUnits.eUnit.pressuredrop), u.valueWithUnitsToString(RangeAirPressureDropMax, clsUnits.eUnit.pressuredrop, " "))
		row("par2") = textforlayout.ToString()
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Schalleistungspegel"
		row = table.NewRow()
		textforlayout.Clear()
		textforlayout.AppendFormat("{0}:", _TranslationService.Translate("Sound power level"))
		Dim RangeSoundPowerLevelMin As Double = _DataObject.RangeSoundPowerLevel.MinValue
		Dim RangeSoundPowerLevelMax As Double = _DataObject.RangeSoundPowerLevel.MaxValue
		Dim soundPowerLevelVal As Double = _DataObject.SoundPowerLevel.Value

		' The lower-bound test is skipped for negative levels, so a negative value can only be
		' flagged by the upper bound.
		If (Not Double.IsNaN(RangeSoundPowerLevelMin) AndAlso RangeSoundPowerLevelMin > soundPowerLevelVal AndAlso Not soundPowerLevelVal < 0) OrElse
			(Not Double.IsNaN(RangeSoundPowerLevelMax) AndAlso soundPowerLevelVal > RangeSoundPowerLevelMax) Then
			textforlayout.Append(" *1)")
			valuesoutofrange = True
		End If
		row("Name") = textforlayout.ToString()

		row("par1") = String.Format("{0} {1}", _DataObject.SoundPowerLevelDisplay, u.Unit(clsUnits.eUnit.soundPower))

		textforlayout.Clear()
		' The minimum is converted with Value and formatted with the unit's format string, while
		' the maximum uses valueWithUnitsToString so that only it carries the unit.
		textforlayout.AppendFormat("({0}…{1})", u.Value(RangeSoundPowerLevelMin, clsUnits.eUnit.soundPower).ToString(u.Format(clsUnits.eUnit.soundPower, -1)), u.valueWithUnitsToString(RangeSoundPowerLevelMax, clsUnits.eUnit.soundPower, " "))

		row("par2") = textforlayout.ToString()
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Gewicht"
		row = table.NewRow()
		row("Name") = String.Format("{0}:", _TranslationService.Translate("Weight"))
		' WeightDisplay is preformatted; only the weight unit label from the unit system is added.
		row("par1") = String.Format("{0} {1}", _DataObject.WeightDisplay, u.Unit(clsUnits.eUnit.weight))
		row("par2") = String.Empty
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Minimum Drehmoment"
		' With a split there is more than one motor, so the torque label gets a translated "per
		' motor" suffix.
		Dim motorPerAxisText As String = String.Empty
		If _DataObject.SplitDirection <> CYSADEX.Productgroup.Jalousie.Data.SplitDirection.None Then
			motorPerAxisText = " " & _TranslationService.Translate("per motor")
		End If
		row = table.NewRow()
		row("Name") = String.Format("{0}:", _TranslationService.Translate("Minimum torque") & motorPerAxisText)
		' The torque is converted through DisplayValuefactor1 and followed by its unit label.
		row("par1") = String.Format("{0} {1}", u.DisplayValuefactor1(_DataObject.Drehmoment, clsUnits.eUnit.torque), u.Unit(clsUnits.eUnit.torque))
		row("par2") = String.Empty
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Lamellen"
		row = table.NewRow()
		row("Name") = String.Format("{0}:", _TranslationService.Translate("Number of blades"))
		' The blade count comes preformatted from the data object.
		row("par1") = _DataObject.LamellarDisplay
		row("par2") = String.Empty
		row("par3") = String.Empty
		row("Dim") = String.Empty
		row("isFirstTable") = True
		table.Rows.Add(row)
		#End Region

		#Region "Layout"
		' The footnotes are built only after all rows, because the two flags build up across the
		' earlier rows.
		textforlayout.Clear()

		If valuesoutofrange Then
			textforlayout.AppendFormat("*1) {0}{1}", _TranslationService.Translate("The value is outside the defined limits."), Environment.NewLine)
		End If
		If velocityTooHigh Then
			' The limit text depends on the unit location and is inserted into the translated
			' warning format string.
			Dim meterperSekond As String = If(u.Location = "US", "1575 fpm", "8 m/s")
			textforlayout.AppendFormat("*2) {0}{1}", String.Format(_TranslationService.Translate("JalousieDuctVelocityMax8Warning"), meterperSekond), Environment.NewLine)
		End If

		' The footnote text becomes a report variable here rather than a table row. DefineLayout
		' places it at YPos2 + 45.
		ll.Variables.Add("layoutValues.Text", textforlayout.ToString())
		#End Region

		' This only clears the local reference; the unit objects themselves are not released.
		u = Nothing

		Return table
	End Function

	''' <summary>
	''' Creates octave table and if it is empty, it adds row with empty values.
	''' </summary>
	Protected Overrides Function CreateAcousticsOctaveTable() As DataTable

		' If the base returns no octave rows, one row of nine empty values is added so the table
		' never comes back empty. The nine values must not outnumber its columns.
		Dim table As DataTable = MyBase.CreateAcousticsOctaveTable()

		If table.Rows.Count = 0 Then
			table.Rows.Add("", "", "", "", "", "", "", "", "")
		End If

		Return table
	End Function

	''' <summary>
	''' Defines layout.
	''' </summary>
	''' <param name="LL">The system.</param>
	Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
		' Base sizes reused below: picture width, picture part height and title height.
		Dim pictureWidth As Double = 64
		Dim picturePartHeight As Double = 48
		Dim TitelHeight As Double = 7
		Dim UEnlargeCeiling As Double = 15

		With LL.Variables
			.Add("UEnlargeCeiling", UEnlargeCeiling)
			' m_dtOCOptionsTable must be filled before this runs. For example, 20 option rows give
			' 3.4 × 20 − 44 = 24, while any count up to 7 is clamped to −17.
			Dim OCTableHeight As Double = Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44) 'Optionen-Tabelle: Abstand vergrößern mit 3*Zeile oder kleiner

			.Add("UOCTableHeight", OCTableHeight)
			' YPos1 follows the option table height, for example −17 + 85 = 68 or 24 + 85 = 109.
			' Parts 2 to 4 start 2 below it, and YPos5 sits 50 further down.
			Dim YPos1 As Double = OCTableHeight + 85
			Dim YPos2 As Double = YPos1 + 2
			Dim YPos3 As Double = YPos2
			Dim YPos4 As Double = YPos3
			Dim YPos5 As Double = YPos4 + 50

			.Add("UPart1_Top", YPos1)
			.Add("UPart2_Top", YPos2)
			.Add("UPart3_Top", YPos3)
			.Add("UPart4_Top", YPos4)

			' Specification table
			.Add("DataTable1.Show", False)
			' Every table section added here except ResultFirstTable is hidden, but each still
			' gets full geometry variables.
			.Add("DataTable1.Left", 17)
			.Add("DataTable1.Top", YPos1)
			.Add("DataTable1.Width", pictureWidth)
			.Add("DataTable1.Height", 45)
			.Add("DataTable1.ShowGrid", False)
			.Add("DataTable1.HeaderShow", False)
			.Add("DataTable1.HeaderAlign", 0)
			.Add("DataTable1.HeaderWidth", pictureWidth)
			.Add("DataTable1.NameWidth", 40)
			.Add("DataTable1.NameShow", True)
			.Add("DataTable1.ValueWidth", 38)
			.Add("DataTable1.ValueShow", True)

			' Pic1 table
			.Add("Picture_1Titel.Left", 126.6)
			.Add("Picture_1Titel.Top", YPos1 - 0.6)
			.Add("Picture_1Titel.Width", 67.8 - 1)
			.Add("Picture_1Titel.Height", TitelHeight)
			.Add("Picture_1.Left", 112)
			.Add("Picture_1.Top", YPos1 + TitelHeight - 1.95)
			' Picture_1 is drawn at 1.5 times the base size: CInt(96) by CInt(72).
			.Add("Picture_1.Width", CInt(pictureWidth * 1.5))
			.Add("Picture_1.Height", CInt(picturePartHeight * 1.5))
			.Add("Picture_1.DrawBitmap", True)

			' descriptive text table
			.Add("DataTable0.Show", False)
			.Add("DataTable0.Left", 17)
			.Add("DataTable0.Top", YPos1)
			.Add("DataTable0.Width", pictureWidth)
			.Add("DataTable0.Height", 30)
			.Add("DataTable0.ShowGrid", False)
			.Add("DataTable0.HeaderShow", False)
			.Add("DataTable0.HeaderAlign", 0)
			.Add("DataTable0.HeaderWidth", pictureWidth)
			.Add("DataTable0.NameWidth", 48)
			.Add("DataTable0.NameShow", True)
			.Add("DataTable0.ValueWidth", 30)
			.Add("DataTable0.ValueShow", True)

			' Akustik Titel table
			.Add("Acoustics_Titel.Show", False)
			.Add("Acoustics_Titel.Left", 112)
			.Add("Acoustics_Titel.Top", YPos1)
			.Add("Acoustics_Titel.Width", pictureWidth)
			.Add("Acoustics_Titel.Height", TitelHeight)

			' result table
			.Add("ResultFirstTable.Show", True)
			.Add("ResultFirstTable.ShowGrid", False)
			.Add("ResultFirstTable.Left", 17)
			.Add("ResultFirstTable.Top", YPos1)
			.Add("ResultFirstTable.Width", 160)
			.Add("ResultFirstTable.NameWidth", 40)
			.Add("ResultFirstTable.par1Width", 40)
			.Add("ResultFirstTable.par1Show", True)
			.Add("ResultFirstTable.par2Width", 30)
			.Add("ResultFirstTable.par2Show", True)
			.Add("ResultFirstTable.par3Show", True)

			' octave table
			.Add("DataTable4.Show", False)
			.Add("DataTable4.Left", 112)
			.Add("DataTable4.Top", YPos1 + TitelHeight + 2)
			.Add("DataTable4.Width", pictureWidth)
			.Add("DataTable4.Height", 30)
			.Add("DataTable4.ShowGrid", True)
			.Add("DataTable4.HeaderShow", True)
			.Add("DataTable4.HeaderAlign", 1)
			.Add("DataTable4.HeaderWidth", pictureWidth)
			.Add("DataTable4.NameWidth", 10)
			.Add("DataTable4.NameShow", True)
			.Add("DataTable4.ValueWidth", 6.75)
			.Add("DataTable4.ValueShow", True)

			' Pic2 title
			.Add("Picture_2Titel.Show", False)
			.Add("Picture_2Titel.Left", 17)
			.Add("Picture_2Titel.Top", YPos3)
			.Add("Picture_2Titel.Width", pictureWidth)
			.Add("Picture_2Titel.Height", TitelHeight)
			' Pic2
			.Add("Picture_2.Left", 17)
			.Add("Picture_2.Top", YPos3 + TitelHeight - 2)
			.Add("Picture_2.Width", pictureWidth)
			.Add("Picture_2.Height", picturePartHeight)
			.Add("Picture_2.DrawBitmap", False)

			' Pic3 title
			.Add("Picture_3Titel.Show", False)
			.Add("Picture_3Titel.Left", 97)
			.Add("Picture_3Titel.Top", YPos3 + 25)
			.Add("Picture_3Titel.Width", CInt(pictureWidth * 1.5))
			.Add("Picture_3Titel.Height", TitelHeight)
			' Pic3
			.Add("Picture_3.Left", 97)
			.Add("Picture_3.Top", YPos3 + 25 + TitelHeight - 2)
			.Add("Picture_3.Width", CInt(pictureWidth * 1.5))
			.Add("Picture_3.Height", CInt(picturePartHeight * 1.5))
			.Add("Picture_3.DrawBitmap", True)

			' specifications
			.Add("DataTable3.Show", False)
			.Add("DataTable3.Left", 112)
			.Add("DataTable3.Top", YPos3 + TitelHeight + 2)
			.Add("DataTable3.Width", pictureWidth)
			.Add("DataTable3.Height", 45)
			.Add("DataTable3.ShowGrid", False)
			.Add("DataTable3.HeaderShow", False)
			.Add("DataTable3.HeaderAlign", 0)
			.Add("DataTable3.HeaderWidth", pictureWidth)
			.Add("DataTable3.NameWidth", 48)
			.Add("DataTable3.NameShow", True)
			.Add("DataTable3.ValueWidth", 30)
			.Add("DataTable3.ValueShow", True)

			' The specification block is shown only when the data has specification text, and it
			' is placed 30 below YPos5.
			.Add("Specification.Show", _DataObject.HasSpecificationText())
			.Add("Specification.Left", 17)
			.Add("Specification.Top", YPos5 + 30)

			' Specification table
			.Add("DataTable2.Show", False)
			.Add("DataTable2.Left", 17)
			.Add("DataTable2.Top", YPos4)
			.Add("DataTable2.Width", pictureWidth)
			.Add("DataTable2.Height", 30)
			.Add("DataTable2.ShowGrid", False)
			.Add("DataTable2.HeaderShow", False)
			.Add("DataTable2.HeaderAlign", 0)
			.Add("DataTable2.HeaderWidth", pictureWidth)
			.Add("DataTable2.NameWidth", 48)
			.Add("DataTable2.NameShow", False)
			.Add("DataTable2.ValueWidth", 30)
			.Add("DataTable2.ValueShow", False)

			' layout parameter
			.Add("layout.Show", True)
			.Add("layout.Align", 0)
			.Add("layout.Left", 17)
			.Add("layout.Top", 0)
			.Add("layout.Width", 0)
			.Add("layout.Height", 0)

			.Add("layoutValues.Show", True)
			.Add("layoutValues.Left", 17)
			' This places the footnote text built in CreateResultDataTable 45 below YPos2.
			.Add("layoutValues.Top", YPos2 + 45)
			.Add("layoutValues.Width", 112)

			.Add("ResultSecondTable.Show", False)
			.Add("ResultSecondTable.ShowGrid", True)
			.Add("ResultSecondTable.Left", 18)
			' The top is YPos3 + 25 + 7 − 2 + 72 + 5, which is YPos3 + 107: the position just
			' below Picture_3.
			.Add("ResultSecondTable.Top", YPos3 + 25 + TitelHeight - 2 + CInt(picturePartHeight * 1.5) + 5)
			.Add("ResultSecondTable.Width", 175)
			.Add("ResultSecondTable.NameShow", False)
			.Add("ResultSecondTable.NameWidth", 0)

			' Adds nine hidden headers with zero width. Only headers 1 to 8 get matching par
			' width, show and bold variables.
			For i = 1 To 9
				.Add($"ResultSecondTable.Header{i}", "")
				.Add($"ResultSecondTable.Header{i}Width", 0)
				.Add($"ResultSecondTable.Header{i}Show", False)
				If i < 9 Then
					.Add($"ResultSecondTable.par{i}Width", 0)
					.Add($"ResultSecondTable.par{i}Show", False)
					.Add($"ResultSecondTable.par{i}Bold", False)
				End If
			Next i

			.Add("InfoText.Top", 0)
		End With

	End Sub

	''' <summary>
	''' Defines variables.
	''' </summary>
	''' <param name="LL">The system.</param>
	Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

		With LL.Variables
			' A fixed numeric constant passed to the report unchanged.
			.Add("DiffuserType", 4194304)

			.Add("Acoustics_Titel.Text", "")

			' Specification table
			.Add("DataTable0.Header", "")

			.Add("DataTable1.Header", "")
			.Add("DataTable1.HeaderValue", "")

			.Add("DataTable2.Header", "")
			.Add("DataTable2.HeaderValue", "")

			.Add("DataTable3.Header", "")
			.Add("DataTable3.HeaderValue", "")

			.Add("DataTable4.Header", "")
			.Add("DataTable4.HeaderValue", "")

			' Headers for the shown result table and the hidden second table are left empty.
			.Add("ResultFirstTable.Header", "")
			.Add("ResultSecondTable.Header1", "")

			.Add("Wizard.Text", String.Empty)

			.Add("ShowInfoText", False)
			.Add("InfoText", String.Empty)

			' Each XCube1 header variable is set to its own name as text.
			.Add("DataTableXCube1.Header", "DataTableXCube1.Header")
			.Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
			.Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
			.Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")
		End With

	End Sub

	''' <summary>
	''' Defines photos.
	''' </summary>
	''' <param name="LL">The target LL object.</param>
	Protected Overrides Sub DefinePhotos(ll As ListLabel, WizardDataAvailable As Boolean)
		' Resolved from the service locator rather than taken from the field, and used only for
		' the Picture_1 title.
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		' default
		Dim defaultPhoto = _DataObject.GetMedia().SingleOrDefault(Function(medium) medium.Type = MediaType.Photo AndAlso medium.IsValid)
		' The logo is expected in the Data folder under the application startup path.
		Dim filePath As String = $"{ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName}\Data\LOGO.wmf"
		ll.Variables.Add("LogoPath", filePath)

		If defaultPhoto IsNot Nothing AndAlso defaultPhoto.ImageSmall IsNot Nothing Then
			ll.Variables.Add("Picture_0.Show", True)
			ll.Variables.Add("Picture_0.Path", String.Empty)
			ll.Variables.Add("Picture_0.DrawBitmap", True)
			' ImageSmall is converted by the SkiaSharp helper, and the result is wrapped in a new
			' Bitmap for the report.
			ll.Variables.Add("Picture_0.Bitmap", New Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(defaultPhoto.ImageSmall)))
			ll.Variables.Add("Picture_0Titel.Text", _TranslationService.Translate(defaultPhoto.Text))
		Else
			ll.Variables.Add("Picture_0.Show", False)
			ll.Variables.Add("Picture_0.Path", String.Empty)
			ll.Variables.Add("Picture_0.DrawBitmap", False)
			ll.Variables.Add("Picture_0Titel.Text", String.Empty)
		End If

		' wizard
		ll.Variables.Add("Picture_1.Path", String.Empty)
		ll.Variables.Add("Picture_1.DrawBitmap", True)

		' The drawing is chosen by split direction through the PhotoKey values "hoehengeteilt" and
		' "breitengeteilt". If no matching drawing is found, no Show variables for Picture_1 are
		' added in that case.
		Select Case _DataObject.SplitDirection
			Case SplitDirection.Height
				Dim defaultPhoto1 = _DataObject.GetMedia().SingleOrDefault(Function(medium) medium.Type = MediaType.Drawing AndAlso medium.IsValid AndAlso medium.PhotoKey = "hoehengeteilt")
				If defaultPhoto1 IsNot Nothing AndAlso defaultPhoto1.ImageSmall IsNot Nothing Then
					' The title joins the translated drawing text with a translated split label in
					' parentheses.
					ll.Variables.Add("Picture_1Titel.Text", $"{ts.Translate(defaultPhoto1.Text)} ({ts.Translate("höhengeteilt")})")

					' Bild vergrößern am Canvas 636x686
					ll.Variables.Add("Picture_1.Bitmap", Utilities.ImageExtensions.DrawOnCanvas(New Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(defaultPhoto1.ImageSmall)), New Bitmap(636, 686), 10))

					ll.Variables.Add("Picture_1Titel.Show", True)
					ll.Variables.Add("Picture_1.Show", True)
				End If
			Case SplitDirection.Width
				Dim defaultPhoto1 = _DataObject.GetMedia().SingleOrDefault(Function(medium) medium.Type = MediaType.Drawing AndAlso medium.IsValid AndAlso medium.PhotoKey = "breitengeteilt")
				If defaultPhoto1 IsNot Nothing AndAlso defaultPhoto1.ImageSmall IsNot Nothing Then
					ll.Variables.Add("Picture_1Titel.Text", $"{ts.Translate(defaultPhoto1.Text)} ({ts.Translate("breitengeteilt")})")

					' Bild vergrößern am Canvas 636x686
					ll.Variables.Add("Picture_1.Bitmap", Utilities.ImageExtensions.DrawOnCanvas(New Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(defaultPhoto1.ImageSmall)), New Bitmap(636, 686), 10))

					ll.Variables.Add("Picture_1Titel.Show", True)
					ll.Variables.Add("Picture_1.Show", True)
				End If
			Case SplitDirection.None
				ll.Variables.Add("Picture_1Titel.Show", False)
				ll.Variables.Add("Picture_1.Show", False)
		End Select

		' Pictures 2 and 3 are always turned off here, whatever the layout set for them.
		ll.Variables.Add("Picture_2.Show", False)
		ll.Variables.Add("Picture_2.Path", String.Empty)
		ll.Variables.Add("Picture_2.DrawBitmap", False)

		ll.Variables.Add("Picture_3.Show", False)
		ll.Variables.Add("Picture_3.Path", String.Empty)
		ll.Variables.Add("Picture_3.DrawBitmap", False)

	End Sub

	Protected Overrides Function BuildProductHeader(ByVal data As Core.ProductData.Services.AbstractProductData) As Object

		' DirectCast throws InvalidCastException if the data is not a JalousieData.
		Return DirectCast(data, JalousieData).GetProductHeader()
	End Function

#End Region

End Class
