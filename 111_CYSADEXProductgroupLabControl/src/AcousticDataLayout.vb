' Shows an acoustic data sheet: three result lines (volume flow with pressure drop, generated
' noise, radiated noise), up to three octave-band charts, and a grid of the same band levels. All
' values come from an ILabControlBindingData object. InitGui writes its scalars into the result
' labels and its eight-band arrays into the three rows of _FrequencyLWValues. RebindDatatables
' then derives the chart tables from those rows and the grid table from the chart tables before
' binding them to the controls, so each stage reads only the tables the previous stage filled.
' Texts pass through the translation service and are refreshed on language-change messages, and
' grid row labels are built as RTF from a small inline markup.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports CYSADEX
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Productgroup.LabControl.AcousticDataControlHelper
Imports Tools.Interchange

''' <summary>
''' Ausgabebereich des Akustik-Datenblattes
''' </summary>
Partial Friend Class AcousticDataLayout
	Inherits XtraUserControl
	Implements IAcousticDataControl

	''' <summary>
	''' Divisor applied to VolumeFlowMaxMax wherever that value is used as a volume flow, both in
	''' InitGui and in SetOutputFields, so both places must change together.
	''' </summary>
	Private Const VOLUMEFLOW_FACTOR As Double = 3.6

	Private _SettingsService As Core.Settings.ISettingsService
	Private _TranslationService As Core.ITranslatingService
	Private WithEvents _NotificationService As Core.INotificationService
	Private _BindingData As ILabControlBindingData

    ''' <summary>
    ''' Three rows of eight band values, 63 Hz to 8 kHz: row 0 is generated noise, row 1 radiated
    ''' noise, row 2 insertion loss. The columns are created as String, so values written with
    ''' SetField are stored as text and read back with CDbl. Every cell starts as NaN, and a row
    ''' whose first cell is NaN is treated as having no data.
    ''' </summary>
    Private _FrequencyLWValues As DataTable 'Values from form
	Private _VolumeFlowValue As Double
	Private _PressureDropValue As Double
	Private _GeneratedNoiseValue As Double
	Private _GeneratedNoiseAttenuation As Double
	Private _RadiatedNoiseValue As Double
	Private _RadiatedNoiseAttenuation As Double
    ''' <summary>
    ''' Captions for the nine grid columns S0 to S8; column 0 holds the RTF row label, the other
    ''' eight line up with the band columns of _FrequencyLWValues.
    ''' </summary>
    Private OCTAVE_HEADERS() As String = {" f [Hz]", "63", "125", "250", "500", "1k", "2k", "4k", "8k"}
    Private FREQUENCE_HEADERS() As String = {"63", "125", "250", "500", "1k", "2k", "4k", "8k"}       'Das 1. Element "f/Hz" wird weggelassen

	Private _FontSize As Single
	Public Property FontSize() As Single
		Get
			Return _FontSize
		End Get
		Set(value As Single)
			' Stores twice the given value, which Convert2RTF writes as the RTF \fs size in
			' half-points; for example FontSize = 8 stores 16 and yields \fs16, an 8 point label.
			' Reading the property returns the doubled value.
			_FontSize = value * 2
		End Set
	End Property

	''' <summary>
	''' Each chart table holds one row per band, with Frequency 1 to 8 and the level Lw;
	''' FillOctaveChartDatatable clears and refills it, and it feeds both a chart and a grid row.
	''' </summary>
	Private _OctaveChartGenerated As DataTable 'Dataset für octaveband chart 1 ( Generated)
	Public ReadOnly Property DTOctaveChartGenerated() As DataTable
		Get
			Return _OctaveChartGenerated
		End Get
	End Property

	Private _OctaveChartRadiated As DataTable 'Dataset für octaveband chart 2 (Radiated)

	Private _OctaveChartDe As DataTable 'Dataset für octaveband chart 3 (De)
	Public ReadOnly Property DTOctaveChartDe() As DataTable
		Get
			Return _OctaveChartDe
		End Get
	End Property

	Private _OctaveGrid As DataTable 'Dataset für grid view


	''' <summary>
	''' Title, default text and unit for each result line; FormatResult reads TitleText and Unit
	''' from them, and the unit decides how the value is converted and labelled in the selected
	''' system of units.
	''' </summary>
	Private _VolumeFlowField As AcousticDataControlOutput
	Private _PressureDropField As AcousticDataControlOutput
	Private _GeneratedNoiseField As AcousticDataControlOutput
	Private _RadiatedNoiseField As AcousticDataControlOutput


	''' <summary>
	''' Result labels for the three lines; they are added to this control here and re-parented into
	''' pnlResults by SetResultText.
	''' </summary>
	Private _Ergebnis1 As txLabel
	Private _Ergebnis2 As txLabel
	Private _Ergebnis3 As txLabel

	''' <summary>
	''' Editor assigned to grid column 0 so that the RTF produced by Convert2RTF is rendered rather
	''' than shown as raw text.
	''' </summary>
	Private _RowDescription As RepositoryItemRichTextEdit

	Public Sub New(bindingData As ILabControlBindingData, translation As Core.ITranslatingService, notification As Core.INotificationService, settings As Core.Settings.ISettingsService)
        MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		_SettingsService = settings
		_TranslationService = translation
		_NotificationService = notification
		' Without a notification service no subscription is made, and the tab texts keep what the
		' explicit OnLanguageChanged call further down sets.
		If _NotificationService IsNot Nothing Then
			_NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
		End If
		_FrequencyLWValues = New DataTable
		_OctaveGrid = New DataTable
		_OctaveChartGenerated = New DataTable
		_OctaveChartRadiated = New DataTable
		_OctaveChartDe = New DataTable


		Dim title_V, title_DeltaP As String
		Dim title_LpGenNoise, title_LpRadNoise As String
		' When the control is already disposed, the untranslated title is used instead of calling
		' the translation service; the same pattern recurs throughout the class.
		title_V = If(MyBase.IsDisposed, "V", _TranslationService.Translate("V"))
		title_DeltaP = If(MyBase.IsDisposed, "Δp\st\", _TranslationService.Translate("Δp\st\"))
		title_LpGenNoise = If(MyBase.IsDisposed, "L\p\ generated noise", _TranslationService.Translate("L\p\ generated noise"))
		title_LpRadNoise = If(MyBase.IsDisposed, "L\p\ radiated noise", _TranslationService.Translate("L\p\ radiated noise"))
		_VolumeFlowField = New AcousticDataControlOutput(title_V, "300", clsUnits.eUnit.UnitVolumeFlow, Nothing)
		_PressureDropField = New AcousticDataControlOutput(title_DeltaP, "10", clsUnits.eUnit.UnitPressuredrop, Nothing)
		_GeneratedNoiseField = New AcousticDataControlOutput(title_LpGenNoise, "36", clsUnits.eUnit.UnitSoundPower, Nothing)
		_RadiatedNoiseField = New AcousticDataControlOutput(title_LpRadNoise, "36", clsUnits.eUnit.UnitSoundPower, Nothing)



		_Ergebnis1 = New txLabel
		_Ergebnis2 = New txLabel
		_Ergebnis3 = New txLabel
		Me.Controls.Add(_Ergebnis1)
		Me.Controls.Add(_Ergebnis2)
		Me.Controls.Add(_Ergebnis3)

		_RowDescription = New RepositoryItemRichTextEdit
		_BindingData = bindingData

		_FontSize = 17

		_RowDescription.ExportMode = ExportMode.DisplayText
		_RowDescription.Name = "RepositoryItemRichTextEdit1"

		' The table structures must exist before InitFrequencyLWValues adds rows and before any
		' fill routine runs: the chart tables get Frequency and Lw, the grid nine text columns,
		' the band table eight.
		BuildOctaveChartLegend(_OctaveChartGenerated)
		BuildOctaveChartLegend(_OctaveChartRadiated)
		BuildOctaveChartLegend(_OctaveChartDe)
        BuildTableColumnHeaders(_OctaveGrid, "S", OCTAVE_HEADERS)
        BuildTableColumnHeaders(_FrequencyLWValues, "O", FREQUENCE_HEADERS)
        ' Creates the three NaN rows that SetFrequencyLWValues later overwrites by index; without
        ' them rows 0 to 2 would not exist.
        InitFrequencyLWValues()
		OnLanguageChanged(Nothing)
		' Goes through the setter, replacing the 17 stored above with 16; grid labels are only
		' built later, so they use 16.
		FontSize = 8

		Me.Dock = DockStyle.Fill

		tbcAcousticData.Appearance.BackColor = Me.BackColor
		pnlResults.BackColor = Me.BackColor
	End Sub


	''' <summary>
	''' Aktualisieren der Ausgabekomponenten mit Hilfe des aktuellen Produkts
	''' </summary>
	Friend Sub InitGui() Implements ILayoutComponent.InitGui
		With _BindingData
			' If VolumeFlowMax is NaN, the divided VolumeFlowMaxMax is passed instead;
			' SetOutputFields still recomputes the shown volume flow from the binding data itself.
			SetOutputFields(If(Double.IsNaN(.VolumeFlowMax), .VolumeFlowMaxMax / VOLUMEFLOW_FACTOR, .VolumeFlowMax), .DeltaPa, .GeneratedNoise, .GeneratedNoiseAttenuation, .RadiatedNoise, .RadiatedNoiseAttenuation)
			' Both octave arrays are read at indexes 0 to 7, so they must hold at least eight
			' elements; the same holds for InsertionLossOctave when it is present.
			SetGeneratedFrequencyLWValues(.GeneratedOctave(0), .GeneratedOctave(1), .GeneratedOctave(2), .GeneratedOctave(3), .GeneratedOctave(4), .GeneratedOctave(5), .GeneratedOctave(6), .GeneratedOctave(7))
			SetRadiatedFrequencyLWValues(.RadiatedOctave(0), .RadiatedOctave(1), .RadiatedOctave(2), .RadiatedOctave(3), .RadiatedOctave(4), .RadiatedOctave(5), .RadiatedOctave(6), .RadiatedOctave(7))
			' Without insertion-loss data, row 2 is reset to NaN, which leaves the De chart table
			' empty and hides its chart page and grid row on rebinding.
			If .InsertionLossOctave Is Nothing Then
				RemoveInsertionLossFrequencyLWValues()
			Else
				SetInsertionLossFrequencyLWValues(.InsertionLossOctave(0), .InsertionLossOctave(1), .InsertionLossOctave(2), .InsertionLossOctave(3), .InsertionLossOctave(4), .InsertionLossOctave(5), .InsertionLossOctave(6), .InsertionLossOctave(7))
			End If
			' Must run after the band rows are written, because the chart and grid tables are
			' derived from them.
			RebindDatatables()
		End With
	End Sub

	''' <summary>
	''' Replaces the binding data and refreshes everything; later calls to the parameterless InitGui
	''' use the object passed here.
	''' </summary>
	Friend Sub InitGui(bindingData As ILabControlBindingData) Implements IAcousticDataControl.InitGui
		_BindingData = bindingData
		InitGui()
	End Sub

	Private Sub SetGeneratedFrequencyLWValues(val63 As Double, val125 As Double, val250 As Double, val500 As Double, val1k As Double, val2k As Double, val4k As Double, val8k As Double)
		SetFrequencyLWValues(0, New Double() {val63, val125, val250, val500, val1k, val2k, val4k, val8k})
	End Sub

	Private Sub SetRadiatedFrequencyLWValues(val63 As Double, val125 As Double, val250 As Double, val500 As Double, val1k As Double, val2k As Double, val4k As Double, val8k As Double)
		SetFrequencyLWValues(1, New Double() {val63, val125, val250, val500, val1k, val2k, val4k, val8k})
	End Sub

	Private Sub SetInsertionLossFrequencyLWValues(val63 As Double, val125 As Double, val250 As Double, val500 As Double, val1k As Double, val2k As Double, val4k As Double, val8k As Double)
		SetFrequencyLWValues(2, New Double() {val63, val125, val250, val500, val1k, val2k, val4k, val8k})
	End Sub

	''' <summary>
	''' Writes NaN into every band, not only the first, so no value from a previous product remains
	''' in the row.
	''' </summary>
	Private Sub RemoveInsertionLossFrequencyLWValues()
		SetFrequencyLWValues(2, New Double() {Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN})
	End Sub

	''' <summary>
	''' Hides the three labels, builds their texts and shows them again. The first line combines
	''' volume flow and pressure drop; the second and third give generated and radiated noise, each
	''' with its attenuation in brackets.
	''' </summary>
	Private Sub SetOutputFields(volumeFlowValue As Double, pressureDropValue As Double, generatedNoiseValue As Double, generatedNoiseAttenuation As Double, radiatedNoiseValue As Double, radiatedNoiseAttenuation As Double)
		_Ergebnis1.Visible = False
		_Ergebnis2.Visible = False
		_Ergebnis3.Visible = False
		_VolumeFlowValue = volumeFlowValue
		_PressureDropValue = pressureDropValue
		_GeneratedNoiseValue = generatedNoiseValue
		_GeneratedNoiseAttenuation = generatedNoiseAttenuation
		_RadiatedNoiseValue = radiatedNoiseValue
		_RadiatedNoiseAttenuation = radiatedNoiseAttenuation

		Dim sResult1, sResult2, sResult3, sResult4, sResult5 As String
		sResult1 = String.Empty
		sResult2 = String.Empty
		sResult3 = String.Empty
		sResult4 = String.Empty
		sResult5 = String.Empty

		Dim vFlowMaxMax_m3 As Double, vFlowMaxCold_m3 As Double, vFlowMax_m3 As Double
		vFlowMaxCold_m3 = _BindingData.VolumeFlowMaxCold
		vFlowMax_m3 = _BindingData.VolumeFlowMax
		vFlowMaxMax_m3 = _BindingData.VolumeFlowMaxMax / VOLUMEFLOW_FACTOR

		sResult2 = FormatResult("{0} = {1} {2}", _PressureDropValue, _PressureDropField)

		' Select Case True takes the first case that is true. Example: VolumeFlowMaxCold = 100,
		' VolumeFlowMax NaN and VolumeFlowMaxMax = 720 give vFlowMaxMax_m3 = 200 and a shown
		' volume flow of 200 - 100 = 100. With both NaN, 200 is shown; with VolumeFlowMax set, it
		' is shown directly.
		Select Case True
			Case Double.IsNaN(_BindingData.VolumeFlowMaxCold) AndAlso Double.IsNaN(vFlowMax_m3)
				sResult1 = FormatResult("{0} = {1} {2}", vFlowMaxMax_m3, _VolumeFlowField)
			Case Not Double.IsNaN(_BindingData.VolumeFlowMaxCold) AndAlso Double.IsNaN(vFlowMax_m3)
				sResult1 = FormatResult("{0} = {1} {2}", vFlowMaxMax_m3 - vFlowMaxCold_m3, _VolumeFlowField)
			Case Else
				sResult1 = FormatResult("{0} = {1} {2}", vFlowMax_m3, _VolumeFlowField)
		End Select

		If Not MyBase.IsDisposed Then
			' For the TVM series without constant volume flow, the line shows a warm and a cold
			' volume flow. The cold value is VolumeFlowMaxCold if present, otherwise the divided
			' maximum minus VolumeFlowMax; with both missing, warm and cold both show the divided
			' maximum.
			If _BindingData.Series = "TVM" And (Not _BindingData.ConstantVolumeFlow) Then
				Select Case True
					Case Double.IsNaN(vFlowMaxCold_m3) AndAlso Double.IsNaN(vFlowMax_m3)
						sResult5 = FormatResult("{0} = {1} {2}", vFlowMaxMax_m3, _VolumeFlowField)
						sResult1 = FormatResult("{0} = {1} {2}", vFlowMaxMax_m3, _VolumeFlowField)
					Case Double.IsNaN(vFlowMaxCold_m3) AndAlso Not Double.IsNaN(vFlowMax_m3)
						sResult5 = FormatResult("{0} = {1} {2}", vFlowMaxMax_m3 - vFlowMax_m3, _VolumeFlowField)
					Case Else
						sResult5 = FormatResult("{0} = {1} {2}", vFlowMaxCold_m3, _VolumeFlowField)
				End Select

				' Every "V" in the formatted text is replaced, which gives each title its warm or
				' cold marker; both parts are then joined, and "and" moves onto a new line.
				sResult1 = sResult1.Replace("V", _TranslationService.Translate("V\warm\"))
				sResult5 = sResult5.Replace("V", _TranslationService.Translate("V\cold\"))

				sResult1 = sResult1 & ", " & sResult5
				SetResultText(_Ergebnis1, _TranslationService.Translate("Results at {0} {1} {2}"), {sResult1, Environment.NewLine & _TranslationService.Translate("and"), sResult2})
			Else
				SetResultText(_Ergebnis1, _TranslationService.Translate("Results at {0} {1} {2}"), {sResult1, _TranslationService.Translate("and"), sResult2})
			End If
		Else
			' A disposed control gets the same layout with fixed English texts; FormatResult
			' returns empty strings then, so only the frame text remains.
			SetResultText(_Ergebnis1, "Results at {0} {1} {2}", {sResult1, "and", sResult2})
		End If

		sResult1 = FormatResult("{0} = {1} {2}", _GeneratedNoiseValue, _GeneratedNoiseField)
		sResult2 = FormatResult("{0} = {1} {2}", _RadiatedNoiseValue, _RadiatedNoiseField)

		' An empty string comes back when the noise value is NaN, so a missing level also drops
		' its attenuation even when the attenuation itself is set.
		sResult3 = FormatAttenuationResult(_GeneratedNoiseValue, _GeneratedNoiseAttenuation)
		sResult4 = FormatAttenuationResult(_RadiatedNoiseValue, _RadiatedNoiseAttenuation)

		SetResultText(_Ergebnis2, "{0} {1}", {sResult1, sResult3})
		SetResultText(_Ergebnis3, "{0} {1}", {sResult2, sResult4})

		_Ergebnis1.Visible = True
		_Ergebnis3.Visible = True
		_Ergebnis2.Visible = True

	End Sub

	''' <summary>
	''' The order is fixed: chart tables first, then the grid table, which is built by reading the
	''' chart tables, then binding.
	''' </summary>
	Private Sub RebindDatatables()
		'octaveband chart
		FillOctaveChartDatatable()
		'grid
		FillOctaveGridDatatable()

		BindDatatables2Controls(_OctaveChartGenerated, _OctaveChartRadiated, _OctaveChartDe, _OctaveGrid)

	End Sub

	''' <summary>
	''' Returns an empty string for a NaN value or a disposed control. Otherwise it fills the format
	''' with the translated title, the value converted for the current system of units (read from
	''' the settings on each call) using clsUnits.eLimit.Up, and the unit text.
	''' </summary>
	Private Function FormatResult(format As String, value As Double, field As AcousticDataControlOutput) As String
		Dim result = String.Empty
		If Double.IsNaN(value) OrElse MyBase.IsDisposed Then
			Return result
		End If
		Dim settings = _SettingsService.GetSettings(Of SettingsUnitsData)(Nothing)
		Dim u = New clsUnits(settings.SystemOfUnitsShortCut)
		result = String.Format(format, _TranslationService.Translate(field.TitleText), u.DisplayValue(value, field.Unit, clsUnits.eLimit.Up), u.Unit(field.Unit))
		Return result
	End Function

	''' <summary>
	''' Only the main value is tested for NaN; the attenuation is formatted with its dB unit and
	''' followed by the translated word, all in brackets.
	''' </summary>
	Private Function FormatAttenuationResult(ByVal value As Double, attenuationValue As Double) As String
		Dim result = String.Empty
		If Double.IsNaN(value) OrElse MyBase.IsDisposed Then
			Return result
		End If
		Dim settings = _SettingsService.GetSettings(Of SettingsUnitsData)(Nothing)
		Dim u = New clsUnits(settings.SystemOfUnitsShortCut)
		result = String.Format("({0} {1})", u.valueWithUnitsToString(attenuationValue, clsUnits.eUnit.UnitDecibel, " "), _TranslationService.Translate("Attenuation"))
		Return result
	End Function

	''' <summary>
	''' Re-parents the label into pnlResults and docks it to the top. BringToFront changes the
	''' z-order that docking follows, so the order of the SetResultText calls decides the vertical
	''' order of the lines.
	''' </summary>
	Private Sub SetResultText(label As System.Windows.Forms.Label, format As String, values() As String)
		label.Parent = pnlResults
		label.Text = String.Format(format, values)
		label.Dock = DockStyle.Top
		label.BringToFront()
	End Sub

	''' <summary>
	''' Adds three rows of eight NaN values, matching the row indexes 0 to 2 used by the setters.
	''' </summary>
	Private Sub InitFrequencyLWValues()
		For i As Integer = 0 To 2
			_FrequencyLWValues.Rows.Add(Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN, Double.NaN)
		Next
	End Sub

	''' <summary>
	''' Overwrites all eight bands of one row; values must hold at least eight entries.
	''' </summary>
	Private Sub SetFrequencyLWValues(rowIndex As Integer, values() As Double)
		With _FrequencyLWValues.Rows(rowIndex)
			For i As Integer = 0 To 7
				.SetField(Of Double)(i, values(i))
			Next
		End With
	End Sub

    ''' <summary>
    ''' Saves the selected tab page, then selects each chart page that has data while its chart is
    ''' bound and hides pages without data. Finally it restores the saved selection. The radiated
    ''' chart appears only when the binding data marks radiated noise as relevant. Each chart binds
    ''' its Octave series with Frequency as argument and Lw as value.
    ''' </summary>
    Private Sub BindDatatables2Controls(myDTChart1 As DataTable, myDTChart2 As DataTable, myDtChart3 As DataTable, myDTGrid As DataTable)
        Dim pageIndex As Integer = tbcAcousticData.SelectedTabPageIndex

        If myDTChart1.Rows.Count > 0 Then
            tpGraphics1.PageVisible = True
            tbcAcousticData.SelectedTabPageIndex = 1
            ChartControl1.DataSource = myDTChart1.DefaultView
            Dim seriesOctave As DevExpress.XtraCharts.Series


            seriesOctave = ChartControl1.Series.Item("Octave")
            seriesOctave.ArgumentDataMember = "Frequency"

            seriesOctave.ValueDataMembers.AddRange(New String() {"Lw"})
        Else
            tpGraphics1.PageVisible = False
        End If

        If myDTChart2.Rows.Count > 0 AndAlso _BindingData.IsRadiatedNoiseOutputRelevant Then
            tpGraphics2.PageVisible = True
            tbcAcousticData.SelectedTabPageIndex = 2
            ChartControl2.DataSource = myDTChart2.DefaultView
            Dim seriesOctave As DevExpress.XtraCharts.Series

            seriesOctave = ChartControl2.Series.Item("Octave")
            seriesOctave.ArgumentDataMember = "Frequency"

            seriesOctave.ValueDataMembers.AddRange(New String() {"Lw"})
        Else
            tpGraphics2.PageVisible = False
        End If

        If myDtChart3.Rows.Count > 0 Then
            tpGraphics3.PageVisible = True
            tbcAcousticData.SelectedTabPageIndex = 3
            ChartControl3.DataSource = myDtChart3.DefaultView
            Dim seriesOctave As DevExpress.XtraCharts.Series


            seriesOctave = ChartControl3.Series.Item("Octave")
            seriesOctave.ArgumentDataMember = "Frequency"

            seriesOctave.ValueDataMembers.AddRange(New String() {"Lw"})
        Else
            tpGraphics3.PageVisible = False
        End If
        tbcAcousticData.SelectedTabPageIndex = 0

        ' Grid column 0 gets the rich-text editor for the RTF labels; BestFitColumns runs first so
        ' that it does not override the fixed width of 60 for that column.
        OctaveBandData.DataSource = myDTGrid.DefaultView
        _RowDescription.VerticalIndent = 0
        OctaveBandDataView.Columns(0).ColumnEdit = _RowDescription

        OctaveBandDataView.BestFitColumns()
        OctaveBandDataView.Columns(0).Width = 60

        tbcAcousticData.SelectedTabPageIndex = pageIndex
    End Sub

	Private Function parse(s As String) As String
		Dim i As Integer

		Dim mString = ""
		For index As Integer = 0 To s.Length - 1
			i = Char.ConvertToUtf32(s, index)
			If i > 255 Then
				mString = mString & "\u" & i.ToString & " \plain "
			Else
				mString = mString & s.Chars(index)
			End If
		Next
		s = mString
		s = s.Replace("\s", "\f100\fs17 ")
		s = s.Replace("\d", "\'f8")
		s = s.Replace("\D", "\'d8")

		'hochgestellter punkt
		If s.Contains("\.") Then
			i = s.IndexOf("\.") - 1
			mString = "\f0 " & s.Chars(i)
			s = s.Remove(i, 1)
			s = s.Insert(i, mString)
			s = s.Replace("\.", "\f2\b\up2\u781\up0\b0\f0 ")
		End If
		s = s.Replace("°", "\'b0")
		' The prefix resets font, size and baseline, so each label starts in normal position at
		' size 17 half-points before any ^, _ or ~ switches take effect.
		s = "\f0\fs17\dn0\up0 " & s
		s = s.Replace("^", "\fs17\up3\super ")
		s = s.Replace("_", "\fs17\sub ")

		s = s.Replace("~", "\nosupersub\dn0\up0\f0\fs17 ")
		parse = s

		Return parse
	End Function


	''' <summary>
	''' Rebuilds the three chart tables from rows 0 to 2 of _FrequencyLWValues. A row is copied only
	''' when its first band is not NaN, giving Frequency 1 to 8 for the bands 63 Hz to 8 kHz.
	''' Negative levels are written as 0, so a generated level of -3 appears as 0 in the chart and
	''' as "&lt;15" in the grid.
	''' </summary>
	Private Sub FillOctaveChartDatatable()
		'Datensätze ermitteln, die in den Octave-Chart gehören
		_OctaveChartGenerated.Clear()
		Dim row_temp As DataRow
		If Not Double.IsNaN(CDbl(_FrequencyLWValues.Rows(0).Item(0))) Then
			For index As Integer = 0 To _FrequencyLWValues.Columns.Count - 1
				row_temp = _OctaveChartGenerated.NewRow
				row_temp.Item("Frequency") = index + 1
				If CDbl(_FrequencyLWValues.Rows(0).Item(index)) < 0 Then
					row_temp.Item("Lw") = 0.0R
				Else
					row_temp.Item("Lw") = _FrequencyLWValues.Rows(0).Item(index)
				End If
				_OctaveChartGenerated.Rows.Add(row_temp)

				row_temp = Nothing
			Next

		End If

		_OctaveChartRadiated.Clear()
		If Not Double.IsNaN(CDbl(_FrequencyLWValues.Rows(1).Item(0))) Then
			For index As Integer = 0 To _FrequencyLWValues.Columns.Count - 1
				row_temp = _OctaveChartRadiated.NewRow
				row_temp.Item("Frequency") = index + 1
				If CDbl(_FrequencyLWValues.Rows(1).Item(index)) < 0 Then
					row_temp.Item("Lw") = 0.0R
				Else
					row_temp.Item("Lw") = _FrequencyLWValues.Rows(1).Item(index)
				End If
				_OctaveChartRadiated.Rows.Add(row_temp)

				row_temp = Nothing
			Next
		End If

		_OctaveChartDe.Clear()
		If Not Double.IsNaN(CDbl(_FrequencyLWValues.Rows(2).Item(0))) AndAlso _FrequencyLWValues.Rows.Count > 2 Then
			For index As Integer = 0 To _FrequencyLWValues.Columns.Count - 1
				row_temp = _OctaveChartDe.NewRow
				row_temp.Item("Frequency") = index + 1
				If CDbl(_FrequencyLWValues.Rows(2).Item(index)) < 0 Then
					row_temp.Item("Lw") = 0.0R
				Else
					row_temp.Item("Lw") = _FrequencyLWValues.Rows(2).Item(index)
				End If
				_OctaveChartDe.Rows.Add(row_temp)

				row_temp = Nothing
			Next
		End If
	End Sub


	''' <summary>
	''' Builds one grid row per chart table with data, but always starts with the generated row,
	''' even when its chart table is empty. Cells read the already clamped chart values. Noise
	''' levels below 15 show as "&lt;15", and NaN shows as "NV" because NaN fails the &lt; 15 test.
	''' Other values are rounded with CInt, halves to even.
	''' </summary>
	Private Sub FillOctaveGridDatatable()

		_OctaveGrid.Clear()

		Dim row_temp As DataRow = _OctaveGrid.NewRow
		row_temp.Item(0) = Convert2RTF(If(MyBase.IsDisposed, "Gen. L_W~ [dB]", _TranslationService.Translate("Gen. L_W~ [dB]")))
		Dim i As Integer = 1
		For Each row As DataRow In _OctaveChartGenerated.Rows
			If CDbl(row.Item("LW")) < 15 Then
				row_temp.Item(i) = "<15"
			Else
				If Double.IsNaN(CDbl(row.Item("LW"))) Then
					row_temp.Item(i) = "NV"
				Else
					row_temp.Item(i) = CInt(row.Item("LW"))
				End If
			End If
			i = i + 1
		Next
		_OctaveGrid.Rows.Add(row_temp)
		row_temp = Nothing

		' The radiated row follows the same relevance flag as the radiated chart page.
		If _BindingData.IsRadiatedNoiseOutputRelevant AndAlso _OctaveChartRadiated.Rows.Count > 0 Then
			row_temp = _OctaveGrid.NewRow
			row_temp.Item(0) = Convert2RTF(If(MyBase.IsDisposed, "Rad. L_W~ [dB]", _TranslationService.Translate("Rad. L_W~ [dB]")))
			i = 1
			For Each row As DataRow In _OctaveChartRadiated.Rows
				If CDbl(row.Item("LW")) < 15 Then
					row_temp.Item(i) = "<15"
				Else
					If Double.IsNaN(CDbl(row.Item("LW"))) Then
						row_temp.Item(i) = "NV"
					Else
						row_temp.Item(i) = CInt(row.Item("LW"))
					End If
				End If
				i = i + 1
			Next
			_OctaveGrid.Rows.Add(row_temp)
			row_temp = Nothing
		End If

		' The De row has no "<15" rule, so an insertion loss clamped to 0 is shown as 0.
		If _OctaveChartDe.Rows.Count > 0 Then
			row_temp = _OctaveGrid.NewRow
			row_temp.Item(0) = Convert2RTF("De [dB]")
			i = 1
			For Each row As DataRow In _OctaveChartDe.Rows
				If Double.IsNaN(CDbl(row.Item("LW"))) Then
					row_temp.Item(i) = "NV"
				Else
					row_temp.Item(i) = CInt(row.Item("LW"))
				End If
				i = i + 1
			Next
			_OctaveGrid.Rows.Add(row_temp)
			row_temp = Nothing
		End If

	End Sub


	''' <summary>
	''' The fill routines and the chart bindings address the chart tables by exactly these two
	''' column names.
	''' </summary>
	Private Sub BuildOctaveChartLegend(myDt As DataTable)
		Dim col As DataColumn
		col = New DataColumn("Frequency", GetType(Integer))
		myDt.Columns.Add(col)
		col.Dispose()
		col = New DataColumn("Lw", GetType(Double))
		myDt.Columns.Add(col)
		col.Dispose()
	End Sub

	''' <summary>
	''' Column names are the prefix plus the index, e.g. S0 to S8 for the grid or O0 to O7 for the
	''' band table; the caption carries the display header.
	''' </summary>
	Private Sub BuildTableColumnHeaders(table As DataTable, columnNamePrefix As String, headers() As String)
		Dim col As DataColumn
		For index As Integer = 0 To headers.GetUpperBound(0)
			col = New DataColumn(columnNamePrefix + index.ToString(), GetType(String))
			col.Caption = headers(index)
			table.Columns.Add(col)
			col.Dispose()
		Next
	End Sub

    ''' <summary>
    ''' Runs for every painted cell. It reads the screen DPI and resets the grid fonts for 96, 120
    ''' or any other DPI. It then left-aligns column 0, centres the band columns, paints black text
    ''' on white and best-fits each band column.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles OctaveBandDataView.CustomDrawCell

        Dim dpiX As Single
        Using g As Graphics = OctaveBandData.CreateGraphics()
            dpiX = g.DpiX
        End Using
        If dpiX = 96 Then
            OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 3, FontStyle.Regular, GraphicsUnit.Point)
            OctaveBandDataView.Appearance.Row.Font = New Font(OctaveBandData.Font.Name, 7.5, FontStyle.Regular, GraphicsUnit.Point)
        ElseIf dpiX = 120 Then
            OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 4, FontStyle.Regular, GraphicsUnit.Point)
        Else
            OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 3, FontStyle.Regular, GraphicsUnit.Point)
        End If

        e.Appearance.TextOptions.HAlignment = HorzAlignment.Near
        If e.Column.AbsoluteIndex <> 0 Then
            e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        End If
        e.Appearance.BackColor = Color.White
        e.Appearance.ForeColor = Color.Black

        If e.Column.AbsoluteIndex <> 0 Then
            e.Column.BestFit()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same DPI-based font rule as the cell handler and centres the captions of the
    ''' band columns; e.Column may be Nothing here, so it is tested first.
    ''' </summary>
    Private Sub GridView1_CustomDrawColumnHeader(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles OctaveBandDataView.CustomDrawColumnHeader

        Dim dpiX As Single
        Using g As Graphics = OctaveBandData.CreateGraphics()
            dpiX = g.DpiX
        End Using
        If dpiX = 96 Then
            OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 3, FontStyle.Regular, GraphicsUnit.Point)
            OctaveBandDataView.Appearance.Row.Font = New Font(OctaveBandData.Font.Name, 3, FontStyle.Regular, GraphicsUnit.Point)
        ElseIf dpiX = 120 Then
            OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 4, FontStyle.Regular, GraphicsUnit.Point)
        Else
            OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 3, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If e.Column IsNot Nothing AndAlso e.Column.AbsoluteIndex <> 0 Then
            e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        End If
    End Sub

    ''' <summary>
    ''' Height grows linearly with the row count: three grid rows give 3 * 19 + 22 = 79 pixels.
    ''' </summary>
    Private Sub AdjustGridControlSize()
        OctaveBandData.Height = OctaveBandDataView.RowCount * 19 + 22
    End Sub

    ''' <summary>
    ''' Wraps the parsed label in a complete RTF document with a font table, a colour table and the
    ''' font size taken from FontSize; with the stored 16, the body starts with \fs16.
    ''' </summary>
    Private Function Convert2RTF(myText As String) As String
        Dim bShowRowHeigth As Boolean = OctaveBandDataView.RowHeight = 23
        Dim myRTFText As String = String.Empty
        myRTFText = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031\deflangfe1031\deftab708"
        myRTFText = myRTFText & "{\fonttbl"
        myRTFText = myRTFText & "{\f0\froman\fprq2\fcharset0 Microsoft Sans Serif;}"
        myRTFText = myRTFText & "{\f1\froman\fprq2\fcharset2 Symbol;}}"
        myRTFText = myRTFText & "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;\red0\green255\blue255;"
        myRTFText = myRTFText & "\red0\green255\blue0;\red255\green0\blue255;\red255\green0\blue0;"
        myRTFText = myRTFText & "\red255\green255\blue0;\red255\green255\blue255;\red0\green0\blue128;"
        myRTFText = myRTFText & "\red0\green128\blue128;\red0\green128\blue0;\red128\green0\blue128;"
        myRTFText = myRTFText & "\red128\green0\blue0;\red128\green128\blue0;\red128\green128\blue128;"
        myRTFText = myRTFText & "\red192\green192\blue192;}\margt0"
        myRTFText = myRTFText & "\viewkind4\uc1\pard\lang1024\f0\fs" & CInt(FontSize).ToString & "\sbauto0\sb" & bShowRowHeigth.ToString & "\ql" & parse(myText) & "\lang1031\par}"

        Return myRTFText
    End Function

    ''' <summary>
    ''' Keeps the grid height in step with the rows that FillOctaveGridDatatable adds.
    ''' </summary>
    Private Sub OctaveBandDataView_RowCountChanged(sender As Object, e As System.EventArgs) Handles OctaveBandDataView.RowCountChanged
        AdjustGridControlSize()
    End Sub

    ''' <summary>
    ''' Also called with Nothing from the constructor to set the initial tab texts; the message
    ''' itself is not read, and nothing happens once the control is disposed.
    ''' </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)

        If Not MyBase.IsDisposed Then
            With _TranslationService
                tpData.Text = .Translate("Data")
                tpGraphics1.Text = .Translate("Lw gen.")
                tpGraphics2.Text = .Translate("Lw rad.")

                AcousticResultsGroup.Text = .Translate("Acoustic results")
            End With

        End If
    End Sub

    Public ReadOnly Property PreferredParentHeight() As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            Return Integer.MinValue
        End Get
    End Property

End Class
