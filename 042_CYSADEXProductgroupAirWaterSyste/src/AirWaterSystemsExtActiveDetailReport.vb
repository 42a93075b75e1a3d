' Builds the detail report for an active air-water system product from an
' AirWaterSystemsExtActiveData object by overriding the hooks of ProductDataDetailReportBase.
' DefineLayout pushes positions, sizes and visibility flags into the report engine's variable
' collection. DefineVariables and DefinePhotos add headers, texts and image paths. The
' Create…Table overrides take the table the base class returns and append this product's rows to
' it. The operation mode (C, H or CH) drives both sides: it decides which performance tables the
' layout shows and whether rows fill Value1 with cooling values, Value2 with heating values, or
' both. AddWarnings collects warning text in a field that DefineVariables reads, so the text only
' appears if AddWarnings has run first.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Data
Imports CYSADEX.Data.Models
Imports System.Drawing
Imports System.Text
Imports CYSADEX.Core.Model.Positions
Imports CommonServiceLocator

''' <summary>
''' Report class for one AirWaterSystemsExtActiveData instance. Each override reads the same
''' _DataObject, so the object must be set (constructor) and not yet cleared (Dispose) whenever the
''' base class asks for layout, variables, photos or tables.
''' </summary>
Public Class AirWaterSystemsExtActiveDetailReport
  Inherits ProductDataDetailReportBase

  Private _SettingsService As Settings.ISettingsService
  Private _TranslationService As ITranslatingService
  ''' <summary>
  ''' Source of every value and of the operation mode. Set once in the constructor and cleared in
  ''' Dispose.
  ''' </summary>
  Private _DataObject As AirWaterSystemsExtActiveData
  ''' <summary>
  ''' Holds its default False in the code shown. It only chooses ResultSecondTable.Left: 17 when
  ''' True, 112 when False.
  ''' </summary>
  Private _IsOneResultTable As Boolean
  ''' <summary>
  ''' Footnote marker such as "*1)" for the "inpTw" warning, written by AddWarnings. It keeps the
  ''' number of the last matching warning.
  ''' </summary>
  Private strInpTw As String = String.Empty
  Private strResDeltaPLeft As String = String.Empty
  ''' <summary>
  ''' Accumulates numbered warning lines in AddWarnings. Nothing here clears it, so every call
  ''' appends more text. DefineVariables copies its current content into layoutValues.Text.
  ''' </summary>
  Private bob As New StringBuilder()

  ''' <summary>
  ''' Passes both services to the base constructor and also keeps its own references, which
  ''' DefineVariables and CreateResultDataTable use.
  ''' </summary>
  Public Sub New(ByVal value As AirWaterSystemsExtActiveData, ByVal settingsService As Settings.ISettingsService, ByVal translationService As ITranslatingService)
    MyBase.New(settingsService, translationService)
    _SettingsService = settingsService
    _TranslationService = translationService
    _DataObject = value
  End Sub

  ''' <summary>
  ''' Exposes the specific data object through the base class's IProductData contract.
  ''' </summary>
  Public Overrides ReadOnly Property DataObject As IProductData
    Get
      Return _DataObject
    End Get
  End Property

  ''' <summary>
  ''' Computes every position from a chain of section tops, starting at the height of the options
  ''' table, and registers them as engine variables. Only the operation mode and wizardDataAvailable
  ''' change the numbers, so the result depends on the options table row count, the mode and the
  ''' wizard flag.
  ''' </summary>
  Protected Overrides Sub DefineLayout(ByVal ll As evrilix.ListLabel23.ListLabel, ByVal wizardDataAvailable As Boolean)

    Dim lo_LLVarCollection As evrilix.ListLabel23.VariableCollection
    Dim ln_UEnlargeCeiling As Double
    Dim ln_UOCTableHeight As Double
    Dim ln_Part1_Top As Double
    Dim ln_Part2_Top As Double
    Dim ln_Part3_Top As Double
    Dim ln_Part4_Top As Double
    Dim ln_Part5_Top As Double
    Dim ln_Part6_Top As Double
    Dim lb_CH As Boolean
    Dim lb_Cooling As Boolean
    Dim lb_Heating As Boolean
    Dim ln_nameWidth As Integer
    Dim ln_valueWidth As Integer
    Dim ln_distance As Integer
    Dim lb_showDT1 As Boolean
    Dim lb_showDT2 As Boolean

    lo_LLVarCollection = ll.Variables

    ' Fixed 15-unit adjustment that shrinks the pictures and widens the rotated Picture_2 when
    ' wizard data is present.
    ln_UEnlargeCeiling = 15
    lo_LLVarCollection.Add("UEnlargeCeiling", ln_UEnlargeCeiling)
    ' Grows with the options table at 3.4 per row, minus 44, clamped at -17. For 5 rows, 17 - 44 =
    ' -27, which is clamped to -17. For 20 rows, 68 - 44 = 24. Up to 7 rows the clamp keeps the
    ' value at -17.
    ln_UOCTableHeight = Math.Max(-17, (m_dtOCOptionsTable.Rows.Count * 3.4) - 44) ' Tabellenhöhe anpassen
    lo_LLVarCollection.Add("UOCTableHeight", ln_UOCTableHeight)
    ' Each section top is the previous one plus a fixed gap. With the clamped -17: Part1 = 73,
    ' Part2 = 103 and Part3 = 139. Part4 is 185 with wizard data and 179 without. Part5 adds 28
    ' and Part6 adds 23.
    ln_Part1_Top = ln_UOCTableHeight + 90 ' Abstand oben
    ln_Part2_Top = ln_Part1_Top + 30
    ln_Part3_Top = ln_Part2_Top + 36
    ' With wizard data the gap is 61 - 15 = 46 instead of 40, to leave room for the wizard layout
    ' block.
    ln_Part4_Top = ln_Part3_Top + If(wizardDataAvailable, 61.0 - ln_UEnlargeCeiling, 40)
    ln_Part5_Top = ln_Part4_Top + 28
    ln_Part6_Top = ln_Part5_Top + 23
    lo_LLVarCollection.Add("UPart1_Top", ln_Part1_Top)
    lo_LLVarCollection.Add("UPart2_Top", ln_Part2_Top)
    lo_LLVarCollection.Add("UPart3_Top", ln_Part3_Top)
    lo_LLVarCollection.Add("UPart4_Top", ln_Part4_Top)

    ' True for both C and CH, so it marks "cooling is involved", not only the combined mode.
    ' lb_Cooling is the same value. lb_CH And lb_Heating is true only for CH.
    lb_CH = (_DataObject.Operation = AirWaterSystemsExtActiveData.eOperation.C) Or (_DataObject.Operation = AirWaterSystemsExtActiveData.eOperation.CH)
    lb_Cooling = lb_CH
    lb_Heating = (_DataObject.Operation = AirWaterSystemsExtActiveData.eOperation.H) Or (_DataObject.Operation = AirWaterSystemsExtActiveData.eOperation.CH)

    lo_LLVarCollection.Add("Picture_1Titel.Show", False)
    lo_LLVarCollection.Add("Picture_1Titel.Left", 17)
    ' The inner If is reached only when wizardDataAvailable is False. The top is therefore
    ' Part3_Top with wizard data and Part1_Top without, and the title sits 5 units above the
    ' picture.
    lo_LLVarCollection.Add("Picture_1Titel.Top", If(wizardDataAvailable, ln_Part3_Top, If(wizardDataAvailable, ln_Part2_Top, ln_Part1_Top)) - 5)
    ' With wizard data the width shrinks by 15 * 4/3 = 20, giving 60 instead of 80. The height at
    ' the next lines shrinks by 15, giving 45 instead of 60.
    lo_LLVarCollection.Add("Picture_1Titel.Width", 80 - (If(wizardDataAvailable, ln_UEnlargeCeiling * 4 / 3, 0)))
    lo_LLVarCollection.Add("Picture_1.Left", 17)
    lo_LLVarCollection.Add("Picture_1.Top", If(wizardDataAvailable, ln_Part3_Top, If(wizardDataAvailable, ln_Part2_Top, ln_Part1_Top)))
    lo_LLVarCollection.Add("Picture_1.Width", 80 - (If(wizardDataAvailable, ln_UEnlargeCeiling * 4 / 3, 0)))
    lo_LLVarCollection.Add("Picture_1.Height", 60 - (If(wizardDataAvailable, ln_UEnlargeCeiling, 0)))

    lo_LLVarCollection.Add("Picture_2Titel.Show", False)
    ' Picture_2 has two arrangements. With wizard data, a narrow title 7 wide and 75 high sits at
    ' left 17 beside a picture at left 21 that is 51.25 wide (40 + 15 * 3/4) and 75 high. Without
    ' wizard data, both title and picture sit at left 112, 80 wide, and the picture is 61 high.
    lo_LLVarCollection.Add("Picture_2Titel.Left", If(wizardDataAvailable, 17, 112))
    lo_LLVarCollection.Add("Picture_2Titel.Top", ln_Part1_Top - If(wizardDataAvailable, 0, 5))
    lo_LLVarCollection.Add("Picture_2Titel.Width", If(wizardDataAvailable, 7, 80))
    lo_LLVarCollection.Add("Picture_2Titel.Height", If(wizardDataAvailable, 60 + ln_UEnlargeCeiling, 7))
    lo_LLVarCollection.Add("Picture_2.Left", If(wizardDataAvailable, 21, 112))
    lo_LLVarCollection.Add("Picture_2.Top", ln_Part1_Top)
    lo_LLVarCollection.Add("Picture_2.Width", If(wizardDataAvailable, 40 + ln_UEnlargeCeiling * 3 / 4, 80))
    lo_LLVarCollection.Add("Picture_2.Height", 60 + If(wizardDataAvailable, ln_UEnlargeCeiling, 1))

    lo_LLVarCollection.Add("Picture_3Titel.Show", False)
    lo_LLVarCollection.Add("Picture_3Titel.Left", 112)
    lo_LLVarCollection.Add("Picture_3Titel.Top", If(wizardDataAvailable, ln_Part3_Top, If(wizardDataAvailable, ln_Part2_Top, ln_Part1_Top)) - 5)
    lo_LLVarCollection.Add("Picture_3Titel.Width", 80 - (If(wizardDataAvailable, ln_UEnlargeCeiling * 4 / 3, 0)))
    lo_LLVarCollection.Add("Picture_3.Left", 112)
    ' Unlike its title, Picture_3 falls back to Part2_Top rather than Part1_Top when there is no
    ' wizard data.
    lo_LLVarCollection.Add("Picture_3.Top", If(wizardDataAvailable, ln_Part3_Top, ln_Part2_Top))
    lo_LLVarCollection.Add("Picture_3.Width", 80 - (If(wizardDataAvailable, ln_UEnlargeCeiling * 4 / 3, 0)))
    lo_LLVarCollection.Add("Picture_3.Height", 60 - (If(wizardDataAvailable, ln_UEnlargeCeiling, 0)))

    lo_LLVarCollection.Add("Acoustics_Titel.Show", False)
    lo_LLVarCollection.Add("Acoustics_Titel.Left", 112)
    lo_LLVarCollection.Add("Acoustics_Titel.Top", ln_Part1_Top - 5)
    lo_LLVarCollection.Add("Acoustics_Titel.Width", 80)
    lo_LLVarCollection.Add("Acoustics_Titel.Height", 7)

    ' Shared column widths: name 50, value 30. DataTable0 uses both, and DataTable2 reduces them
    ' in combined mode.
    ln_nameWidth = 30 + 20
    ln_valueWidth = 30

    lo_LLVarCollection.Add("DataTable0.Show", True)
    lo_LLVarCollection.Add("DataTable0.Left", 112)
    lo_LLVarCollection.Add("DataTable0.Top", ln_Part2_Top - 5)
    lo_LLVarCollection.Add("DataTable0.Width", 80)
    lo_LLVarCollection.Add("DataTable0.Height", 50)
    lo_LLVarCollection.Add("DataTable0.ShowGrid", False)
    lo_LLVarCollection.Add("DataTable0.HeaderShow", True)
    lo_LLVarCollection.Add("DataTable0.HeaderAlign", 0)
    lo_LLVarCollection.Add("DataTable0.HeaderWidth", 140)
    lo_LLVarCollection.Add("DataTable0.NameWidth", ln_nameWidth)
    lo_LLVarCollection.Add("DataTable0.NameShow", True)
    lo_LLVarCollection.Add("DataTable0.ValueWidth", ln_valueWidth)
    lo_LLVarCollection.Add("DataTable0.ValueShow", True)


    ' Parameter der Tabellen 
    lb_showDT1 = False
    lb_showDT2 = False
    ln_distance = 15

    ' Chooses which performance tables appear. C shows only DataTable1, H only DataTable2, and CH
    ' both. Any other mode value leaves both hidden.
    Select Case _DataObject.Operation
      Case AirWaterSystemsExtActiveData.eOperation.C
        lb_showDT1 = True
      Case AirWaterSystemsExtActiveData.eOperation.CH
        lb_showDT1 = True
        lb_showDT2 = True
      Case AirWaterSystemsExtActiveData.eOperation.H
        lb_showDT2 = True
    End Select

    lo_LLVarCollection.Add("DataTable1.Show", lb_showDT1)
    lo_LLVarCollection.Add("DataTable1.Left", 17)
    lo_LLVarCollection.Add("DataTable1.Top", ln_Part2_Top + 60)
    lo_LLVarCollection.Add("DataTable1.Width", 80)
    lo_LLVarCollection.Add("DataTable1.Height", 50)
    lo_LLVarCollection.Add("DataTable1.ShowGrid", False)
    lo_LLVarCollection.Add("DataTable1.HeaderShow", True)
    lo_LLVarCollection.Add("DataTable1.HeaderAlign", 0)
    lo_LLVarCollection.Add("DataTable1.HeaderWidth", 80)
    lo_LLVarCollection.Add("DataTable1.NameWidth", 52)
    lo_LLVarCollection.Add("DataTable1.NameShow", True)
    lo_LLVarCollection.Add("DataTable1.ValueWidth", ln_valueWidth)
    lo_LLVarCollection.Add("DataTable1.ValueShow", True)

    lo_LLVarCollection.Add("DataTable2.Show", lb_showDT2)
    ' In CH mode DataTable2 becomes a value-only column next to DataTable1. Left is 112 - 30 = 82,
    ' width is 80 - (50 + 15) = 15, header width is 0, the name column is hidden, and value width
    ' is 30 - 15 = 15. In H mode it takes DataTable1's place at left 17 with full width.
    lo_LLVarCollection.Add("DataTable2.Left", If(lb_CH, 112 - ln_valueWidth, 17))
    lo_LLVarCollection.Add("DataTable2.Top", ln_Part2_Top + 60)
    lo_LLVarCollection.Add("DataTable2.Width", 80 - (If(lb_CH, ln_nameWidth + ln_distance, 0)))
    lo_LLVarCollection.Add("DataTable2.Height", 50)
    lo_LLVarCollection.Add("DataTable2.ShowGrid", False)
    lo_LLVarCollection.Add("DataTable2.HeaderShow", lb_showDT2)
    lo_LLVarCollection.Add("DataTable2.HeaderAlign", 0)
    lo_LLVarCollection.Add("DataTable2.HeaderWidth", ln_nameWidth - If(lb_CH, ln_nameWidth, 0))
    lo_LLVarCollection.Add("DataTable2.NameWidth", 52)
    lo_LLVarCollection.Add("DataTable2.NameShow", Not lb_CH)
    lo_LLVarCollection.Add("DataTable2.ValueWidth", ln_valueWidth - If(lb_CH, ln_distance, 0))
    lo_LLVarCollection.Add("DataTable2.ValueShow", True)
    ' end of parameter der Tabellen

    lo_LLVarCollection.Add("DataTable3.Show", False)
    lo_LLVarCollection.Add("DataTable3.Left", 0)
    lo_LLVarCollection.Add("DataTable3.Top", 0)
    lo_LLVarCollection.Add("DataTable3.Width", 0)
    lo_LLVarCollection.Add("DataTable3.Height", 0)
    lo_LLVarCollection.Add("DataTable3.ShowGrid", False)
    lo_LLVarCollection.Add("DataTable3.HeaderShow", False)
    lo_LLVarCollection.Add("DataTable3.HeaderAlign", 0)
    lo_LLVarCollection.Add("DataTable3.HeaderWidth", 0)
    lo_LLVarCollection.Add("DataTable3.NameWidth", 0)
    lo_LLVarCollection.Add("DataTable3.NameShow", False)
    lo_LLVarCollection.Add("DataTable3.ValueWidth", 0)
    lo_LLVarCollection.Add("DataTable3.ValueShow", False)

    lo_LLVarCollection.Add("DataTable4.Show", False)
    lo_LLVarCollection.Add("DataTable4.Left", 0)
    lo_LLVarCollection.Add("DataTable4.Top", 0)
    lo_LLVarCollection.Add("DataTable4.Width", 0)
    lo_LLVarCollection.Add("DataTable4.Height", 0)
    lo_LLVarCollection.Add("DataTable4.ShowGrid", False)
    lo_LLVarCollection.Add("DataTable4.HeaderShow", False)
    lo_LLVarCollection.Add("DataTable4.HeaderAlign", 0)
    lo_LLVarCollection.Add("DataTable4.HeaderWidth", 0)
    lo_LLVarCollection.Add("DataTable4.NameWidth", 0)
    lo_LLVarCollection.Add("DataTable4.NameShow", False)
    lo_LLVarCollection.Add("DataTable4.ValueWidth", 0)
    lo_LLVarCollection.Add("DataTable4.ValueShow", False)

    ' First result table, headed "Acoustic Data". Its par3 column carries the values that
    ' CreateResultDataTable writes into rows flagged isFirstTable True.
    lo_LLVarCollection.Add("ResultFirstTable.Show", True)
    lo_LLVarCollection.Add("ResultFirstTable.ShowGrid", True)
    lo_LLVarCollection.Add("ResultFirstTable.Header", _TranslationService.Translate("Acoustic Data"))
    lo_LLVarCollection.Add("ResultFirstTable.Left", 112)
    lo_LLVarCollection.Add("ResultFirstTable.Top", ln_Part1_Top + 90)
    lo_LLVarCollection.Add("ResultFirstTable.Width", 80)
    lo_LLVarCollection.Add("ResultFirstTable.NameWidth", 53)
    lo_LLVarCollection.Add("ResultFirstTable.par1Width", 0) ' nicht verwendet value
    lo_LLVarCollection.Add("ResultFirstTable.par1Show", True)
    lo_LLVarCollection.Add("ResultFirstTable.par2Width", 0) ' nicht verwendet value
    lo_LLVarCollection.Add("ResultFirstTable.par2Show", False)
    lo_LLVarCollection.Add("ResultFirstTable.par3Show", True)

    lo_LLVarCollection.Add("ResultSecondTable.Show", False)
    lo_LLVarCollection.Add("ResultSecondTable.ShowGrid", False)
    ' The second result table is hidden through its Show flag, but all of its geometry and slots
    ' are still defined.
    lo_LLVarCollection.Add("ResultSecondTable.Left", If(_IsOneResultTable, 17, 112))
    ' The lower Part5 position applies only when wizard data exists and the mode is CH. That is
    ' the case where Part4 got the larger wizard gap and two performance tables are stacked.
    lo_LLVarCollection.Add("ResultSecondTable.Top", If(wizardDataAvailable And lb_CH And lb_Heating, ln_Part5_Top, ln_Part4_Top))
    lo_LLVarCollection.Add("ResultSecondTable.Width", 80)
    lo_LLVarCollection.Add("ResultSecondTable.NameShow", True)
    lo_LLVarCollection.Add("ResultSecondTable.NameWidth", 31)

    ' Registers defaults for header slots 1 to 9 and, because of the n < 9 test, for parameter
    ' slots 1 to 8 only. Header1 and par1 to par3 are added again below with actual values.
    For n As Integer = 1 To 9
      lo_LLVarCollection.Add(String.Format("ResultSecondTable.Header{0}", n), "")
      lo_LLVarCollection.Add(String.Format("ResultSecondTable.Header{0}Width", n), 0) ' nicht verwendet value
      lo_LLVarCollection.Add(String.Format("ResultSecondTable.Header{0}Show", n), False)
      If n < 9 Then
        lo_LLVarCollection.Add(String.Format("ResultSecondTable.par{0}Width", n), 0) ' nicht verwendet value
        lo_LLVarCollection.Add(String.Format("ResultSecondTable.par{0}Show", n), False)
        lo_LLVarCollection.Add(String.Format("ResultSecondTable.par{0}Bold", n), False)
      End If
    Next

    lo_LLVarCollection.Add("ResultSecondTable.Header1", _TranslationService.Translate("Branch Installation"))
    lo_LLVarCollection.Add("ResultSecondTable.Header1Width", 80)
    lo_LLVarCollection.Add("ResultSecondTable.Header1Show", True)

    ' Column width is 18 + 6 + 12 = 36 when only one mode applies and 6 + 12 = 18 when both do.
    ' par1 is shown only for cooling and par2 only for heating, so in CH the two columns split the
    ' width.
    lo_LLVarCollection.Add("ResultSecondTable.par1Width", ((If(lb_Heating, 0, 18)) + 6) + 6 * 2.0)
    lo_LLVarCollection.Add("ResultSecondTable.par1Show", lb_Cooling)
    lo_LLVarCollection.Add("ResultSecondTable.par2Width", ((If(lb_Cooling, 0, 18)) + 6) + 6 * 2.0)
    lo_LLVarCollection.Add("ResultSecondTable.par2Show", lb_Heating)
    lo_LLVarCollection.Add("ResultSecondTable.par3Width", 12.0)
    lo_LLVarCollection.Add("ResultSecondTable.par3Show", False)

    lo_LLVarCollection.Add("layout.Show", wizardDataAvailable)
    lo_LLVarCollection.Add("layout.Align", 2)
    ' Left edge 2 + 58 + 5 = 65. The block is only shown with wizard data, at 72 high. Without
    ' wizard data it is 32 high.
    lo_LLVarCollection.Add("layout.Left", 2 + 58 + 5)
    lo_LLVarCollection.Add("layout.Top", ln_Part1_Top)
    lo_LLVarCollection.Add("layout.Width", 42)
    lo_LLVarCollection.Add("layout.Height", If(wizardDataAvailable, 72, 32)) ' eine Zeile minimum

    lo_LLVarCollection.Add("layoutValues.Show", True)
    lo_LLVarCollection.Add("layoutValues.Left", 17)
    lo_LLVarCollection.Add("layoutValues.Top", ln_Part3_Top)
    ' Spans 60 + 60 + 54 = 174 units from left 17. The text comes from layoutValues.Text in
    ' DefineVariables.
    lo_LLVarCollection.Add("layoutValues.Width", 60 + 60 + 54)

    lo_LLVarCollection.Add("Specification.Show", True)
    lo_LLVarCollection.Add("Specification.Left", 17)
    ' Uses the same CH-with-wizard condition as ResultSecondTable, so the specification moves down
    ' one section together with it.
    lo_LLVarCollection.Add("Specification.Top", If(wizardDataAvailable And lb_CH And lb_Heating, ln_Part6_Top, ln_Part5_Top))

    lo_LLVarCollection.Add("InfoText.Top", 0)

    lo_LLVarCollection.Add("Diagram_1.Show", False)
    lo_LLVarCollection.Add("Diagram_2.Show", False)

    lo_LLVarCollection = Nothing

  End Sub

  ''' <summary>
  ''' Adds headers, texts and flags that the layout refers to by name. Formatting uses a units
  ''' helper built from the SystemOfUnitsShortCut setting, fetched through the service locator
  ''' rather than the injected settings field.
  ''' </summary>
  Protected Overrides Sub DefineVariables(ByVal ll As evrilix.ListLabel23.ListLabel, ByVal wizardDataAvailable As Boolean)

    Dim lo_LLVarCollection As evrilix.ListLabel23.VariableCollection
    Dim lo_settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
    Dim lo_units As New Tools.Interchange.clsUnits(lo_settingsService.GetSettings(Of Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)

    lo_LLVarCollection = ll.Variables

    lo_LLVarCollection.Add("DiffuserType", 33554438)
    lo_LLVarCollection.Add("DataTable0.Header", _TranslationService.Translate("Aerodynamic data"))
    lo_LLVarCollection.Add("DataTable1.Header", _TranslationService.Translate("Heating"))
    lo_LLVarCollection.Add("DataTable1.HeaderValue", "")
    ' The same keys DataTable1.Header and DataTable1.HeaderValue are added more than once in this
    ' method, with different texts. The later "Performance data" / "Cooling" / "Heating" entries
    ' pair DataTable1 with Value1 (cooling) and DataTable2 with Value2 (heating) from
    ' CreateDataTable.
    lo_LLVarCollection.Add("DataTable1.Header", _TranslationService.Translate("Cooling"))
    lo_LLVarCollection.Add("DataTable2.HeaderValue", "")

    ' Takes the warning text in its current state. Warnings are only included if AddWarnings has
    ' filled bob before this runs.
    lo_LLVarCollection.Add("layoutValues.Text", bob.ToString())

    lo_LLVarCollection.Add("DataObject.Cancel", False)

    lo_LLVarCollection.Add("DataObject.IsCooling", False)
    lo_LLVarCollection.Add("DataObject.IsHeating", False)

    lo_LLVarCollection.Add("ShowInfoText", False)
    lo_LLVarCollection.Add("InfoText", String.Empty)

    lo_LLVarCollection.Add("DataTable1.Header", _TranslationService.Translate("Performance data"))
    lo_LLVarCollection.Add("DataTable1.HeaderValue", _TranslationService.Translate("Cooling"))
    lo_LLVarCollection.Add("DataTable2.Header", _TranslationService.Translate("Performance data"))
    lo_LLVarCollection.Add("DataTable2.HeaderValue", _TranslationService.Translate("Heating"))

    ' These headers receive their own key names as text.
    lo_LLVarCollection.Add("DataTableXCube1.Header", "DataTableXCube1.Header")
    lo_LLVarCollection.Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
    lo_LLVarCollection.Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
    lo_LLVarCollection.Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")

    ' Builds a single line of the form "A = …, H1 = …, L = …, X = …". Each label is translated and
    ' each distance is formatted as a length with a space before its unit.
    Dim lsTempTab As String = ""

    With lo_units
      lsTempTab &= _TranslationService.Translate("A") & " = " & .valueWithUnitsToString(_DataObject.DistanceA.Value, .eUnit.Length, " ") & ", " &
       _TranslationService.Translate("H1") & " = " & .valueWithUnitsToString(_DataObject.DistanceH1.Value, .eUnit.Length, " ") & ", " &
       _TranslationService.Translate("L") & " = " & .valueWithUnitsToString(_DataObject.DistanceL, .eUnit.Length, " ") & ", " &
       _TranslationService.Translate("X") & " = " & .valueWithUnitsToString(_DataObject.DistanceX.Value, .eUnit.Length, " ")

    End With

    ' Adds layoutValues.Text a second time, now with the distance line instead of the warning
    ' text.
    ll.Variables.Add("layoutValues.Text", lsTempTab)

  End Sub


  ''' <summary>
  ''' Registers the logo path, the optional cover image (Picture_0) and the functional diagram
  ''' (Picture_1). Picture_2 and Picture_3 get empty paths and are hidden.
  ''' </summary>
  Protected Overrides Sub DefinePhotos(ByVal ll As evrilix.ListLabel23.ListLabel, ByVal wizardDataAvailable As Boolean)

    Dim ls_LogoPath As String
    Dim lo_LLVarCollection As evrilix.ListLabel23.VariableCollection

    ' Pfad zum Logo ermitteln
    ls_LogoPath = IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data\LOGO.wmf")

    ' Pfad zum Bild des Produktes auf dem Deckblatt ermitteln
    Dim lo_TitelMedium As MediumLegacy = GetMedia(_DataObject.OrderCode.Serie).GetTitelImage
    ' Pfad zur Skizze ermitteln
    Dim ls_Sketch As String = "F" ' foto "F" Diagram
    ' Stays empty if no medium qualifies. In that case an empty name is passed to
    ' GetMediaPathLegacy.
    Dim lsDiagram As String = ""

    ' Scans the series' media for key "F" (case-insensitive) with a non-blank large file. Later
    ' matches overwrite earlier ones, so the last qualifying medium wins, and its file name is
    ' lowercased.
    For Each lo_Medium In GetMedia(_DataObject.OrderCode.Serie)
      If lo_Medium.PhotoKey.Equals(ls_Sketch, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(lo_Medium.FileLarge) Then
        lsDiagram = lo_Medium.FileLarge.ToLowerInvariant()
      End If
    Next

    ' Turns the chosen file name into the path the report engine loads for Picture_1.
    lsDiagram = (GetMediaPathLegacy(lsDiagram))

    lo_LLVarCollection = ll.Variables

    lo_LLVarCollection.Add("LogoPath", ls_LogoPath)

    ' The cover image is used only when a title medium exists and has a small image. It is then
    ' drawn from a Bitmap object rather than loaded from a path, which is why Path stays empty and
    ' DrawBitmap is True.
    If lo_TitelMedium IsNot Nothing AndAlso lo_TitelMedium.ImageSmall IsNot Nothing Then
      lo_LLVarCollection.Add("Picture_0.Show", True)
      lo_LLVarCollection.Add("Picture_0.Path", String.Empty)
      lo_LLVarCollection.Add("Picture_0.DrawBitmap", True)
      lo_LLVarCollection.Add("Picture_0.Bitmap", New Bitmap(lo_TitelMedium.ImageSmall))
      lo_LLVarCollection.Add("Picture_0Titel.Text", _TranslationService.Translate(lo_TitelMedium.Text))
    Else
      lo_LLVarCollection.Add("Picture_0.Show", False)
      lo_LLVarCollection.Add("Picture_0.Path", String.Empty)
      lo_LLVarCollection.Add("Picture_0.DrawBitmap", False)
      lo_LLVarCollection.Add("Picture_0Titel.Text", String.Empty)
    End If


    ' Pfad of functional diagram
    lo_LLVarCollection.Add("Picture_1.Show", True)
    lo_LLVarCollection.Add("Picture_1.Path", lsDiagram)
    lo_LLVarCollection.Add("Picture_1.DrawBitmap", False)
    lo_LLVarCollection.Add("Picture_1Titel.Text", _TranslationService.Translate("Functional diagram"))

    ' General Information
    lo_LLVarCollection.Add("Picture_2.Show", False)
    lo_LLVarCollection.Add("Picture_2.Path", String.Empty)
    lo_LLVarCollection.Add("Picture_2.DrawBitmap", False)
    lo_LLVarCollection.Add("Picture_2Titel.Text", String.Empty)

    lo_LLVarCollection.Add("Picture_3.Show", False)
    lo_LLVarCollection.Add("Picture_3.Path", String.Empty)
    lo_LLVarCollection.Add("Picture_3.DrawBitmap", False)
    lo_LLVarCollection.Add("Picture_3Titel.Text", String.Empty)

    lo_LLVarCollection = Nothing

  End Sub


  ''' <summary>
  ''' Returns the data object's own options table. The target argument does not change the result.
  ''' That table's row count feeds the height calculation in DefineLayout.
  ''' </summary>
  Protected Overrides Function CreateOptionsTable(Optional ByVal target As CYSADEX.Core.ProductData.EOptionTableTarget = EOptionTableTarget.Report) As System.Data.DataTable

    Return _DataObject.CreateOptionsTable()

  End Function

  ''' <summary>
  ''' Appends one row to a table that must have "Parameter", "Value" and "Value2" columns. Otherwise
  ''' the DataRow indexer throws.
  ''' </summary>
  Private Sub AddRowInputDataTable(ByVal parameter As String, ByVal value1 As String, ByVal value2 As String, ByRef table As DataTable)

    Dim lo_Row As DataRow

    lo_Row = table.NewRow()
    lo_Row("Parameter") = parameter
    lo_Row("Value") = value1
    lo_Row("Value2") = value2

    table.Rows.Add(lo_Row)

  End Sub

  ''' <summary>
  ''' Extends the base performance table with one row per quantity. Value1 holds cooling and Value2
  ''' holds heating, matching the DataTable1/DataTable2 headers. Each label is translated, and the
  ''' symbol suffix is appended afterwards so it stays untranslated.
  ''' </summary>
  Protected Overrides Function CreateDataTable(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As System.Data.DataTable


    Dim dt As DataTable
    Dim lo_row As DataRow
    Dim lo_SettingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
    Dim lo_units As New Tools.Interchange.clsUnits(lo_SettingsService.GetSettings(Of Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)
    Dim lo_translation As ITranslatingService

    lo_translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)
    dt = MyBase.CreateDataTable(LL, WizardDataAvailable)

    With lo_units

      lo_row = dt.NewRow()

      ' A mode other than C, H or CH adds no rows, so the base table is returned as it came.
      Select Case _DataObject.Operation

        ' Cooling only: ten rows, each filling Value1 alone, ending with the dew point.
        Case AirWaterSystemsExtActiveData.eOperation.C

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Temperatur primary air") & " (t{VPr})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.PrimaryAirTemperatureCooling.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Temperatur water supply") & " (t{WS})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.WaterSupplyTemperatureCooling.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water volume flow") & " (V{W})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.WaterVolumeFlowCooling.Value, .eUnit.VolumeFlow, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Reference temperature") & " (t{R})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.ReferenceTemperatureCooling.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Humidity") & " (φ)"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.RelativeHumidityCooling.Value, .eUnit.HumidityAbsoluteStd, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Total thermal capacity") & " (Q{ges.})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.PowerTotalCooling, .eUnit.Power, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water capacity") & " (Q{sec.})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.PowerWaterCooling, .eUnit.Power, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water pressure drop") & " (Δp{W})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.DeltaPWaterCooling, .eUnit.Pressure, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water return temp. diff.") & " (Δt{WR})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.DeltaTWaterCooling.Value, .eUnit.TemperaturDifference, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Dew point") & " (t{Tau.})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.TDewRoint, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

        ' Heating only: nine rows in Value2. Unlike the cooling cases, there is no dew-point row.
        Case AirWaterSystemsExtActiveData.eOperation.H

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Temperatur primary air") & " (t{VPr})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.PrimaryAirTemperatureHeating.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Temperatur water supply") & " (t{WS})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.WaterSupplyTemperatureHeating.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water volume flow") & " (V{W})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.WaterVolumeFlowHeating.Value, .eUnit.VolumeFlow, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Reference temperature") & " (t{R})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.ReferenceTemperatureHeating.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Humidity") & " (φ)"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.RelativeHumidityHeating.Value, .eUnit.HumidityAbsoluteStd, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Total thermal capacity") & " (Q{ges.})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.PowerTotalHeating, .eUnit.Power, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water capacity") & " (Q{sec.})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.PowerWaterHeating, .eUnit.Power, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water pressure drop") & " (Δp{W})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.DeltaPWaterHeating, .eUnit.Pressure, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water return temp. diff.") & " (Δt{WR})"
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.DeltaTWaterHeating.Value, .eUnit.TemperaturDifference, " ")
          dt.Rows.Add(lo_row)

        ' Combined: the same ten quantities with both columns filled. The dew point has only a
        ' cooling value, so Value2 is set to an empty string.
        Case AirWaterSystemsExtActiveData.eOperation.CH

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Temperatur primary air") & " (t{VPr})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.PrimaryAirTemperatureCooling.Value, .eUnit.Temperature, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.PrimaryAirTemperatureHeating.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Temperatur water supply") & " (t{WS})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.WaterSupplyTemperatureCooling.Value, .eUnit.Temperature, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.WaterSupplyTemperatureHeating.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water volume flow") & " (V{W})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.WaterVolumeFlowCooling.Value, .eUnit.VolumeFlow, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.WaterVolumeFlowHeating.Value, .eUnit.VolumeFlow, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Reference temperature") & " (t{R})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.ReferenceTemperatureCooling.Value, .eUnit.Temperature, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.ReferenceTemperatureHeating.Value, .eUnit.Temperature, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Humidity") & " (φ)"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.RelativeHumidityCooling.Value, .eUnit.HumidityAbsoluteStd, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.RelativeHumidityHeating.Value, .eUnit.HumidityAbsoluteStd, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Total thermal capacity") & " (Q{ges.})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.PowerTotalCooling, .eUnit.Power, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.PowerTotalHeating, .eUnit.Power, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water capacity") & " (Q{sec.})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.PowerWaterCooling, .eUnit.Power, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.PowerWaterHeating, .eUnit.Power, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water pressure drop") & " (Δp{W})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.DeltaPWaterCooling, .eUnit.Pressure, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.DeltaPWaterHeating, .eUnit.Pressure, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Water return temp. diff.") & " (Δt{WR})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.DeltaTWaterCooling.Value, .eUnit.TemperaturDifference, " ")
          lo_row("Value2") = .valueWithUnitsToString(_DataObject.DeltaTWaterHeating.Value, .eUnit.TemperaturDifference, " ")
          dt.Rows.Add(lo_row)

          lo_row = dt.NewRow()
          lo_row("Parameter") = lo_translation.Translate("Dew point") & " (t{Tau.})"
          lo_row("Value1") = .valueWithUnitsToString(_DataObject.TDewRoint, .eUnit.Temperature, " ")
          lo_row("Value2") = ""
          dt.Rows.Add(lo_row)

      End Select
    End With

    Return dt

  End Function

  ''' <summary>
  ''' Extends the base input table with the primary air flow, optional Nozzle and ACB rows, and air
  ''' velocity and temperature difference at H1 and L. All values go into the single "Value" column.
  ''' </summary>
  Protected Overrides Function CreateInputDataTable(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As System.Data.DataTable

    Dim dt As DataTable
    Dim lo_row As DataRow
    Dim lo_SettingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
    Dim lo_units As New Tools.Interchange.clsUnits(lo_SettingsService.GetSettings(Of Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)
    Dim lo_translation As ITranslatingService

    lo_translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)
    dt = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

    With lo_units

      lo_row = dt.NewRow()
      lo_row("Parameter") = lo_translation.Translate("Primary air volume flow") & " (V{Pr})"
      lo_row("Value") = .valueWithUnitsToString(_DataObject.PrimaryAirVolumeFlow.Value, .eUnit.AirVolumeFlow, " ")
      dt.Rows.Add(lo_row)

      ' The Nozzle row appears only when option "03" of order-code part "01" currently reads "DA".
      ' The value is shown as stored, without unit formatting.
      If (_DataObject.OrderCode.GetPart("01").GetOption("03").CurrentPresentation = "DA") Then
        lo_row = dt.NewRow()
        lo_row("Parameter") = lo_translation.Translate("Nozzle")
        lo_row("Value") = _DataObject.Nozzle
        dt.Rows.Add(lo_row)

      End If

      ' The ACB row appears only when option "01" of part "04" reads "LE". The value is shown with
      ' a degree sign, for example 15 becomes "15°".
      If (_DataObject.OrderCode.GetPart("04").GetOption("01").CurrentPresentation = "LE") Then
        lo_row = dt.NewRow()
        lo_row("Parameter") = lo_translation.Translate("ACB")
        lo_row("Value") = String.Format("{0}°", CStr(_DataObject.ACB))
        dt.Rows.Add(lo_row)

      End If
      lo_row = dt.NewRow()
      lo_row("Parameter") = lo_translation.Translate("Air velocity at") & " H1 (v{H1})"
      lo_row("Value") = .valueWithUnitsToString(_DataObject.AirVelocityH1, .eUnit.AirVelocity, " ")
      dt.Rows.Add(lo_row)

      lo_row = dt.NewRow()
      lo_row("Parameter") = lo_translation.Translate("Temperature difference at") & " H1 (Δt{H1})"
      lo_row("Value") = .valueWithUnitsToString(_DataObject.DeltaTH1, .eUnit.TemperaturDifference, " ")
      dt.Rows.Add(lo_row)

      lo_row = dt.NewRow()
      lo_row("Parameter") = lo_translation.Translate("Air velocity at") & " L (v{L})"
      lo_row("Value") = .valueWithUnitsToString(_DataObject.AirVelocityL, .eUnit.AirVelocity, " ")
      dt.Rows.Add(lo_row)

      lo_row = dt.NewRow()
      lo_row("Parameter") = lo_translation.Translate("Temperature difference at") & " L (Δt{L})"
      lo_row("Value") = .valueWithUnitsToString(_DataObject.DeltaTL, .eUnit.TemperaturDifference, " ")
      dt.Rows.Add(lo_row)

    End With

    Return dt

  End Function

  ''' <summary>
  ''' Same as AddRowInputDataTable but for tables with "Value1"/"Value2" columns, as CreateDataTable
  ''' builds them.
  ''' </summary>
  Private Sub AddRowDataTable(ByVal parameter As String, ByVal value1 As String, ByVal value2 As String, ByRef table As DataTable)

    Dim lo_Row As DataRow

    lo_Row = table.NewRow()
    lo_Row("Parameter") = parameter
    lo_Row("Value1") = value1
    lo_Row("Value2") = value2

    table.Rows.Add(lo_Row)

  End Sub

  ''' <summary>
  ''' Fills one result row: the name, eight parameter cells, the unit in "Dim" and the isFirstTable
  ''' marker. The target table must have all of these columns.
  ''' </summary>
  Private Sub AddRowResultDataTable(ByVal name As String,
                                ByVal par1 As String,
                                ByVal par2 As String,
                                ByVal par3 As String,
                                ByVal par4 As String,
                                ByVal par5 As String,
                                ByVal par6 As String,
                                ByVal par7 As String,
                                ByVal par8 As String,
                                ByVal parDim As String,
                                ByVal isFirstTable As String,
                                ByRef table As DataTable)

    Dim lo_Row As DataRow

    lo_Row = table.NewRow()
    lo_Row("Name") = name
    lo_Row("par1") = par1
    lo_Row("par2") = par2
    lo_Row("par3") = par3
    lo_Row("par4") = par4
    lo_Row("par5") = par5
    lo_Row("par6") = par6
    lo_Row("par7") = par7
    lo_Row("par8") = par8
    lo_Row("Dim") = parDim
    lo_Row("isFirstTable") = isFirstTable
    table.Rows.Add(lo_Row)

  End Sub

  ''' <summary>
  ''' Adds the result rows for the first result table. It builds the units helper from the injected
  ''' settings service, unlike the other table methods.
  ''' </summary>
  Protected Overrides Function CreateResultDataTable(ByVal ll As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

    Dim dt As DataTable
    Dim lo_row As DataRow
    Dim lo_units As New Tools.Interchange.clsUnits(_SettingsService.GetSettings(Of Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)

    dt = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

    ' For every series except "PKV", three rows are added: air pressure drop, A-weighted and
    ' NC-rated sound power. Each puts its display value in par3 and its unit in Dim, and is
    ' flagged isFirstTable True so it lands in the "Acoustic Data" table.
    If _DataObject.OrderCode.Serie <> "PKV" Then
      With lo_units
        lo_row = dt.NewRow()
        lo_row("Name") = "Δp{t}"
        lo_row("par1") = ""
        lo_row("par2") = ""
        lo_row("par3") = .DisplayValue(_DataObject.AirPressureDrop, .eUnit.AirPressureDrop)
        lo_row("Dim") = .Unit(.eUnit.AirPressureDrop)
        lo_row("isFirstTable") = True
        dt.Rows.Add(lo_row)

        lo_row = dt.NewRow()
        lo_row("Name") = "L{WA}"
        lo_row("par1") = ""
        lo_row("par2") = ""
        lo_row("par3") = .DisplayValue(_DataObject.ARatedSoundPowerLevel, .eUnit.SoundPowerLevel)
        lo_row("Dim") = .Unit(.eUnit.SoundPowerLevel)
        lo_row("isFirstTable") = True
        dt.Rows.Add(lo_row)

        lo_row = dt.NewRow()
        lo_row("Name") = "L{WNC}"
        lo_row("par1") = ""
        lo_row("par2") = ""
        lo_row("par3") = .DisplayValue(_DataObject.NCRatedSoundPowerLevel, .eUnit.SoundPowerLevelNC)
        lo_row("Dim") = .Unit(.eUnit.SoundPowerLevelNC)
        lo_row("isFirstTable") = True
        dt.Rows.Add(lo_row)
      End With
    Else
      ' For "PKV" a single blank row flagged isFirstTable False is added instead of the three
      ' values.
      Dim row As DataRow = dt.NewRow()
      row("Name") = ""
      row("par1") = ""
      row("par2") = ""
      row("par3") = ""
      row("Dim") = ""
      row("isFirstTable") = False
      dt.Rows.Add(row)
    End If


    Return dt

  End Function

  ''' <summary>
  ''' Appends one row of empty strings to the base table. The base table must provide the Parameter
  ''' and Value1 to Value3 columns.
  ''' </summary>
  Protected Overrides Function CreateDataTableFirst(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
    Dim dt As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

    Dim tempRow As DataRow = dt.NewRow()
    tempRow.Item("Parameter") = String.Empty
    tempRow.Item("Value1") = String.Empty
    tempRow.Item("Value2") = String.Empty
    tempRow.Item("Value3") = String.Empty

    dt.Rows.Add(tempRow)

    Return dt
  End Function

  ''' <summary>
  ''' Appends one empty row like the other XCube overrides, and also clears the Underline flag that
  ''' this table's rows carry.
  ''' </summary>
  Protected Overrides Function CreateDataTableXCube2(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
    Dim dt As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

    Dim tempRow As DataRow = dt.NewRow()

    tempRow.Item("Parameter") = ""
    tempRow.Item("Value1") = ""
    tempRow.Item("Value2") = ""
    tempRow.Item("Value3") = ""
    tempRow.Item("Underline") = False

    dt.Rows.Add(tempRow)

    Return dt
  End Function


  ''' <summary>
  ''' Appends one row of empty strings for Parameter and Value1 to Value3 to the base table.
  ''' </summary>
  Protected Overrides Function CreateDataTableXCube3(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
    Dim dt As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

    Dim tempRow As DataRow = dt.NewRow()

    tempRow.Item("Parameter") = ""
    tempRow.Item("Value1") = ""
    tempRow.Item("Value2") = ""
    tempRow.Item("Value3") = ""

    dt.Rows.Add(tempRow)

    Return dt
  End Function


  ''' <summary>
  ''' Appends one row of empty strings for Parameter and Value1 to Value3 to the base table.
  ''' </summary>
  Protected Overrides Function CreateDataTableXCube4(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
    Dim dt As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

    Dim tempRow As DataRow = dt.NewRow()

    tempRow.Item("Parameter") = ""
    tempRow.Item("Value1") = ""
    tempRow.Item("Value2") = ""
    tempRow.Item("Value3") = ""

    dt.Rows.Add(tempRow)

    Return dt
  End Function


  ''' <summary>
  ''' Appends one empty row. Only Parameter and Value1 are set, so the table needs no Value2/Value3
  ''' columns.
  ''' </summary>
  Protected Overrides Function CreateDataTableXCube5(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
    Dim dt As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

    Dim tempRow As DataRow = dt.NewRow()

    tempRow.Item("Parameter") = ""
    tempRow.Item("Value1") = ""

    dt.Rows.Add(tempRow)

    Return dt
  End Function

  ''' <summary>
  ''' Numbers the "inpTw" and "resDeltaPLeft" warnings in order of appearance and ignores all other
  ''' ids. For warnings [other, resDeltaPLeft, inpTw], resDeltaPLeft gets "*1)" and inpTw gets
  ''' "*2)", and bob gains "*1) …" and "*2) …" lines.
  ''' </summary>
  Private Sub AddWarnings()

    Dim ltInd As Integer = 0

    If (_DataObject.Warnings.Count > 0) Then

      ' Loops 1 to Count and indexes with i - 1, so every warning from index 0 to Count - 1 is
      ' visited. An empty list skips the loop through the Count > 0 guard.
      For i As Integer = 1 To _DataObject.Warnings.Count

        Select Case _DataObject.Warnings(i - 1).Id

          Case "inpTw"
            ltInd = ltInd + 1
            strInpTw = "*" & CStr(ltInd) & ")"
            ' Format "*{0}{1}{2}" with "1) " as {0} yields "*1) " followed by the warning's text
            ' and a line break.
            bob.AppendFormat("*{0}{1}{2}", CStr(ltInd) & ") ", _DataObject.Warnings(i - 1), Environment.NewLine)

          Case "resDeltaPLeft"
            ltInd = ltInd + 1
            strResDeltaPLeft = "*" & CStr(ltInd) & ")"
            bob.AppendFormat("*{0}{1}{2}", CStr(ltInd) & ") ", _DataObject.Warnings(i - 1), Environment.NewLine)
        End Select
      Next
    End If
  End Sub
  ''' <summary>
  ''' Drops the data object reference before the base cleanup. Any override that reads _DataObject
  ''' after this would hit Nothing.
  ''' </summary>
  Public Overrides Sub Dispose()
    _DataObject = Nothing
    MyBase.Dispose()
  End Sub

End Class
