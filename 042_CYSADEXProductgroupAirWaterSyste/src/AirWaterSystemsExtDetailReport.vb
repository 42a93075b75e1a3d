' Builds the printed detail report for air-water system product data by overriding hooks of
' ProductDataDetailReportBase that fill List & Label variables and data tables. DefineLayout
' places boxes and tables from a chain of vertical offsets, DefinePhotos supplies the logo and an
' optional product image, and the Create…Table overrides add rows taken from the
' AirWaterSystemsExtData object. AddWarnings, run from CreateResultDataTable, numbers the
' recognised warnings into footnote markers and footnote text kept in fields. The input table, the
' result value table and the layoutValues text read those fields, so they show the markers and
' footnotes only if AddWarnings has already run when they are built.
Imports System.IO
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports evrilix.ListLabel23
Imports CommonServiceLocator

Public Class AirWaterSystemsExtDetailReport
    Inherits ProductDataDetailReportBase

    ''' <summary>
    ''' Kept for the unit system lookups in CreateInputDataTable and CreateDataTable.
    ''' </summary>
    Private _SettingsService As ISettingsService
    ''' <summary>
    ''' Used for every label and header text put into the report.
    ''' </summary>
    Private _TranslationService As ITranslatingService
    ''' <summary>
    ''' The product data every table row reads; Dispose sets it to Nothing, after which any method
    ''' that reads it throws.
    ''' </summary>
    Private _DataObject As AirWaterSystemsExtData
    Private _IsOneResultTable As Boolean
    ''' <summary>
    ''' Footnote marker such as "*1)" that AddWarnings sets for an "inpTw" warning; it is appended
    ''' to the water flow temperature and relative humidity labels and stays empty when no such
    ''' warning exists.
    ''' </summary>
    Private strInpTw As String = String.Empty
    ''' <summary>
    ''' Footnote marker that AddWarnings sets for a "resDeltaPLeft" warning; it is appended to the
    ''' Δp{W} result label.
    ''' </summary>
    Private strResDeltaPLeft As String = String.Empty
    ''' <summary>
    ''' Collects the footnote lines from AddWarnings; it is only appended to, so each further
    ''' AddWarnings call on the same instance adds its lines again.
    ''' </summary>
    Dim bob As New System.Text.StringBuilder()

    Public Sub New(value As AirWaterSystemsExtData, ByVal settingsService As ISettingsService, ByVal translationService As ITranslatingService)
        MyBase.New(settingsService, translationService)

        _SettingsService = settingsService
        _TranslationService = translationService
        _DataObject = value
    End Sub

    Public Overrides ReadOnly Property DataObject() As IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Sets position, size and visibility variables for every report element; sizes and offsets are
    ''' numbers handed to List &amp; Label.
    ''' </summary>
    Protected Overrides Sub DefineLayout(ll As ListLabel, wizardDataAvailable As Boolean)
        With ll.Variables
            'Parameters
            Dim uEnlargeCeiling As Double = 15
            .Add("UEnlargeCeiling", uEnlargeCeiling)

            ' Grows with the options table: 3.4 per row minus 44, floored at -17. With 0 to 7 rows
            ' it stays -17 (7 rows give -20.2); 10 rows give 34 - 44 = -10.
            Dim uOCTableHeight As Double = Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44)
            .Add("UOCTableHeight", uOCTableHeight)

            ' Sections stack downwards from here. With -17 above: part1 73, part2 103, part3 139,
            ' part4 185 with wizard data (adds 61 - 15 = 46) or 179 without, then part5 +28 and
            ' part6 +23.
            Dim uPart1_Top As Double = uOCTableHeight + 90
            Dim uPart2_Top As Double = uPart1_Top + 30
            Dim uPart3_Top As Double = uPart2_Top + 36
            Dim uPart4_Top As Double = uPart3_Top + If(wizardDataAvailable, 61 - uEnlargeCeiling, 40)
            Dim uPart5_Top As Double = uPart4_Top + 28
            Dim uPart6_Top As Double = uPart5_Top + 23

            .Add("UPart1_Top", uPart1_Top)
            .Add("UPart2_Top", uPart2_Top)
            .Add("UPart3_Top", uPart3_Top)
            .Add("UPart4_Top", uPart4_Top)

            Dim showVol As Boolean = True
            Dim showDT As Boolean = False

            'Left Box
            .Add("Picture_1Titel.Show", False)
            .Add("Picture_1Titel.Left", 17)
            ' The nested If reduces to uPart3_Top with wizard data and uPart1_Top without, so the
            ' title sits 5 above its picture either way.
            .Add("Picture_1Titel.Top", If(wizardDataAvailable, uPart3_Top, If(wizardDataAvailable, uPart2_Top, uPart1_Top)) - 5)
            ' With wizard data the width shrinks by 15 * 4 / 3 = 20, giving 60; otherwise 80.
            .Add("Picture_1Titel.Width", 80 - If(wizardDataAvailable, uEnlargeCeiling * 4 / 3, 0))
            .Add("Picture_1.Left", 17)
            .Add("Picture_1.Top", If(wizardDataAvailable, uPart3_Top, If(wizardDataAvailable, uPart2_Top, uPart1_Top)))
            .Add("Picture_1.Width", 80 - If(wizardDataAvailable, uEnlargeCeiling * 4 / 3, 0))
            .Add("Picture_1.Height", 60 - If(wizardDataAvailable, uEnlargeCeiling, 0))

            'Middle Box
            .Add("Picture_2Titel.Show", False)
            ' With wizard data the middle title becomes a narrow vertical strip (width 7, height
            ' 75) at the left edge beside the picture; without it, it is a normal 80 x 7 title
            ' over the right column.
            .Add("Picture_2Titel.Left", If(wizardDataAvailable, 17, 112))
            .Add("Picture_2Titel.Top", uPart1_Top - If(wizardDataAvailable, 0, 5))
            .Add("Picture_2Titel.Width", If(wizardDataAvailable, 7, 80))
            .Add("Picture_2Titel.Height", If(wizardDataAvailable, 60 + uEnlargeCeiling, 7))
            .Add("Picture_2.Left", If(wizardDataAvailable, 21, 112))
            .Add("Picture_2.Top", uPart1_Top)
            .Add("Picture_2.Width", If(wizardDataAvailable, 40 + uEnlargeCeiling * 3 / 4, 80))
            .Add("Picture_2.Height", 60 + If(wizardDataAvailable, uEnlargeCeiling, 1))

            'Right Box
            .Add("Picture_3Titel.Show", False)
            .Add("Picture_3Titel.Left", 112)
            .Add("Picture_3Titel.Top", If(wizardDataAvailable, uPart3_Top, If(wizardDataAvailable, uPart2_Top, uPart1_Top)) - 5)
            .Add("Picture_3Titel.Width", 80 - If(wizardDataAvailable, uEnlargeCeiling * 4 / 3, 0))
            .Add("Picture_3.Left", 112)
            ' With wizard data this is uPart3_Top; without it uPart2_Top, which differs from the
            ' title top computed above (uPart1_Top - 5).
            .Add("Picture_3.Top", If(wizardDataAvailable, uPart3_Top, uPart2_Top))
            .Add("Picture_3.Width", 80 - If(wizardDataAvailable, uEnlargeCeiling * 4 / 3, 0))
            .Add("Picture_3.Height", 60 - If(wizardDataAvailable, uEnlargeCeiling, 0))

            'Accoustics
            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", uPart1_Top - 5)
            .Add("Acoustics_Titel.Width", 80)
            .Add("Acoustics_Titel.Height", 7)

            'Dados Ambientais, Eletricos e Pressões
            .Add("DataTable0.Show", True)
            .Add("DataTable0.Left", 17)
            .Add("DataTable0.Top", uPart1_Top)
            .Add("DataTable0.Width", 80)
            .Add("DataTable0.Height", 100)
            .Add("DataTable0.ShowGrid", False)
            .Add("DataTable0.HeaderShow", False)
            .Add("DataTable0.HeaderAlign", 0)
            .Add("DataTable0.HeaderWidth", 80)
            .Add("DataTable0.NameWidth", 52)
            .Add("DataTable0.NameShow", True)
            .Add("DataTable0.ValueWidth", 30)
            .Add("DataTable0.ValueShow", True)

            'Volume

            .Add("DataTable1.Show", True)
            .Add("DataTable1.Left", 17)
            .Add("DataTable1.Top", uPart2_Top)
            .Add("DataTable1.Width", 80)
            .Add("DataTable1.Height", 50)
            .Add("DataTable1.ShowGrid", False)
            .Add("DataTable1.HeaderShow", True)
            .Add("DataTable1.HeaderAlign", 0)
            .Add("DataTable1.HeaderWidth", 80)
            .Add("DataTable1.NameWidth", 52)
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", 30)
            .Add("DataTable1.ValueShow", True)

            'DeltaTemp
            .Add("DataTable2.Show", False)
            .Add("DataTable2.Left", 112)
            .Add("DataTable2.Top", uPart2_Top)
            .Add("DataTable2.Width", 80)
            .Add("DataTable2.Height", 50)
            .Add("DataTable2.ShowGrid", False)
            .Add("DataTable2.HeaderShow", True)
            .Add("DataTable2.HeaderAlign", 0)
            .Add("DataTable2.HeaderWidth", 80)
            .Add("DataTable2.NameWidth", 52)
            .Add("DataTable2.NameShow", True)
            .Add("DataTable2.ValueWidth", 30)
            .Add("DataTable2.ValueShow", True)

            .Add("DataTable3.Show", False)
            .Add("DataTable3.Left", 0)
            .Add("DataTable3.Top", 0)
            .Add("DataTable3.Width", 0)
            .Add("DataTable3.Height", 0)
            .Add("DataTable3.ShowGrid", False)
            .Add("DataTable3.HeaderShow", False)
            .Add("DataTable3.HeaderAlign", 0)
            .Add("DataTable3.HeaderWidth", 0)
            .Add("DataTable3.NameWidth", 0)
            .Add("DataTable3.NameShow", False)
            .Add("DataTable3.ValueWidth", 0)
            .Add("DataTable3.ValueShow", False)

            .Add("DataTable4.Show", False)
            .Add("DataTable4.Left", 0)
            .Add("DataTable4.Top", 0)
            .Add("DataTable4.Width", 0)
            .Add("DataTable4.Height", 0)
            .Add("DataTable4.ShowGrid", False)
            .Add("DataTable4.HeaderShow", False)
            .Add("DataTable4.HeaderAlign", 0)
            .Add("DataTable4.HeaderWidth", 0)
            .Add("DataTable4.NameWidth", 0)
            .Add("DataTable4.NameShow", False)
            .Add("DataTable4.ValueWidth", 0)
            .Add("DataTable4.ValueShow", False)

            'Result
            'First Table
            .Add("ResultFirstTable.Show", False)
            .Add("ResultFirstTable.ShowGrid", False)
            .Add("ResultFirstTable.Header", "")
            .Add("ResultFirstTable.Left", 112)
            .Add("ResultFirstTable.Top", uPart1_Top)
            .Add("ResultFirstTable.Width", 80)
            .Add("ResultFirstTable.NameWidth", 100)
            ' showDT is False and showVol True, so par1Width is 18 + 6 + 12 = 36 and par2Width is
            ' 0 + 6 + 12 = 18.
            .Add("ResultFirstTable.par1Width", (If(showDT, 0, 18) + 6) + 12.0)
            .Add("ResultFirstTable.par1Show", True)
            .Add("ResultFirstTable.par2Width", (If(showVol, 0, 18) + 6) + 12.0)
            .Add("ResultFirstTable.par2Show", False)
            .Add("ResultFirstTable.par3Show", False)

            'Second Result Table
            .Add("ResultSecondTable.Show", False)
            .Add("ResultSecondTable.ShowGrid", False)
            ' While _IsOneResultTable is False (its default), the table goes to the right column
            ' at 112.
            .Add("ResultSecondTable.Left", If(_IsOneResultTable, 17, 112))
            ' showDT is False, so the condition is never met and the table always starts at
            ' uPart4_Top.
            .Add("ResultSecondTable.Top", If(wizardDataAvailable And showVol And showDT, uPart5_Top, uPart4_Top))
            .Add("ResultSecondTable.Width", 80)
            .Add("ResultSecondTable.NameShow", True)
            .Add("ResultSecondTable.NameWidth", 31)

            ' Gives every header slot 1–9 and every parameter slot 1–8 a hidden, zero-width
            ' default, so the template never reads an undefined variable; the lines below then
            ' reopen only the slots in use.
            For header As Int32 = 1 To 9
                .Add(String.Format("ResultSecondTable.Header{0}", header), "")
                .Add(String.Format("ResultSecondTable.Header{0}Width", header), 0)
                .Add(String.Format("ResultSecondTable.Header{0}Show", header), False)

                If header < 9 Then
                    .Add(String.Format("ResultSecondTable.par{0}Width", header), 0)
                    .Add(String.Format("ResultSecondTable.par{0}Show", header), False)
                    .Add(String.Format("ResultSecondTable.par{0}Bold", header), False)
                End If
            Next

            ' Only header 1 is shown, spanning the full 80 width of the table.
            .Add("ResultSecondTable.Header1", _TranslationService.Translate("Branch Installation"))
            .Add("ResultSecondTable.Header1Width", 80)
            .Add("ResultSecondTable.Header1Show", True)

            .Add("ResultSecondTable.par1Width", (If(showDT, 0, 18) + 6) + 12.0)
            ' With the fixed flags, par1 (width 36) is shown and par2 (width 18) is hidden.
            .Add("ResultSecondTable.par1Show", showVol)
            .Add("ResultSecondTable.par2Width", (If(showVol, 0, 18) + 6) + 12.0)
            .Add("ResultSecondTable.par2Show", showDT)
            .Add("ResultSecondTable.par3Width", 12.0)
            .Add("ResultSecondTable.par3Show", False)

            .Add("layout.Show", wizardDataAvailable)
            .Add("layout.Align", 2)
            .Add("layout.Left", 65)
            .Add("layout.Top", uPart1_Top)
            .Add("layout.Width", 42)
            ' 72 tall with wizard data, 32 without, although the element is only shown when wizard
            ' data exists.
            .Add("layout.Height", If(wizardDataAvailable = True, 72, 32))

            .Add("layoutValues.Show", True)
            .Add("layoutValues.Left", 17)
            .Add("layoutValues.Top", uPart3_Top)
            .Add("layoutValues.Width", 174)

            .Add("Specification.Show", True)
            .Add("Specification.Left", 17)
            ' As with the second result table, the fixed showDT keeps this at uPart5_Top.
            .Add("Specification.Top", If(wizardDataAvailable And showVol And showDT, uPart6_Top, uPart5_Top))

            .Add("InfoText.Top", 0)

            .Add("Diagram_1.Show", False)
            .Add("Diagram_2.Show", False)

        End With
    End Sub

    ''' <summary>
    ''' Supplies text and flag variables; layoutValues.Text is the warning footnote text in bob at
    ''' the moment this runs.
    ''' </summary>
    Protected Overrides Sub DefineVariables(ll As ListLabel, wizardDataAvailable As Boolean)
        With ll.Variables
            'Artikel
            .Add("DiffuserType", 33554438)

            .Add("DataTable0.Header", String.Empty)

            ' ChrW(160) is a non-breaking space inside the translation key, so the key must match
            ' it exactly to find a translation.
            .Add("DataTable1.Header", "V/Δt " + _TranslationService.Translate("Water" & ChrW(160) & "Const."))
            .Add("DataTable1.HeaderValue", "")

            .Add("DataTable2.Header", "Δt" + _TranslationService.Translate("Water" & ChrW(160) & "Const."))
            .Add("DataTable2.HeaderValue", "")

            'Warnings
            .Add("layoutValues.Text", bob.ToString())

            .Add("DataObject.Cancel", False)

            'Cooling / Heating
            .Add("DataObject.IsCooling", False)
            .Add("DataObject.IsHeating", False)

            'Info Text
            .Add("ShowInfoText", False)
            .Add("InfoText", String.Empty)

            .Add("DataTableXCube1.Header", "DataTableXCube1.Header")
            .Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
            .Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
            .Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")

        End With
    End Sub


    ''' <summary>
    ''' Supplies the logo path and the picture variables; only Picture_0 can be shown, the other
    ''' three pictures are always hidden.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(ll As ListLabel, wizardDataAvailable As Boolean)
        'Logo
        Dim logoPath As String = Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data\LOGO.wmf")

        ' SingleOrDefault returns Nothing when no valid image medium exists and throws when there
        ' is more than one.
        Dim medium = _DataObject.GetMedia.SingleOrDefault(Function(m) m.Type = MediaType.Image AndAlso m.IsValid)

        With ll.Variables

            .Add("LogoPath", logoPath)

            ' The image is shown only if a valid image medium exists and it has a small image; the
            ' bitmap comes from the SkiaSharp helper's conversion of ImageSmall.
            If (medium IsNot Nothing) AndAlso (medium.ImageSmall IsNot Nothing) Then
                .Add("Picture_0.Show", True)
                .Add("Picture_0.Path", String.Empty)
                .Add("Picture_0.DrawBitmap", True)
                .Add("Picture_0.Bitmap", New System.Drawing.Bitmap(ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(medium.ImageSmall)))
                .Add("Picture_0Titel.Text", _TranslationService.Translate(medium.Text))
            Else
                .Add("Picture_0.Show", False)
                .Add("Picture_0.Path", String.Empty)
                .Add("Picture_0.DrawBitmap", False)
                .Add("Picture_0Titel.Text", String.Empty)
            End If

            .Add("Picture_1.Show", False)
            .Add("Picture_1.Path", String.Empty)
            .Add("Picture_1.DrawBitmap", False)
            .Add("Picture_1Titel.Text", String.Empty)

            .Add("Picture_2.Show", False)
            .Add("Picture_2.Path", String.Empty)
            .Add("Picture_2.DrawBitmap", False)
            .Add("Picture_2Titel.Text", String.Empty)

            .Add("Picture_3.Show", False)
            .Add("Picture_3.Path", String.Empty)
            .Add("Picture_3.DrawBitmap", False)
            .Add("Picture_3Titel.Text", String.Empty)

        End With
    End Sub

    ''' <summary>
    ''' Ignores target and returns the data object's own options table for every target.
    ''' </summary>
    Protected Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.OptionsGrid) As DataTable
        Return _DataObject.CreateOptionsTable()
    End Function

    ''' <summary>
    ''' The table must already have "Parameter" and "Value" columns; both get formatted strings.
    ''' </summary>
    Private Sub AddRowInputDataTable(parameter As String, value As String, ByRef table As DataTable)
        Dim row As DataRow = table.NewRow()
        row("Parameter") = parameter
        row("Value") = value
        table.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Adds five input rows after whatever rows the base table already holds; each value is
    ''' formatted in the unit system named in the unit settings, with a space between number and
    ''' unit.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(ll As ListLabel, hasWizardData As Boolean) As DataTable
        Dim inputDataTable As DataTable = MyBase.CreateInputDataTable(ll, hasWizardData)

        Dim units As New Tools.Interchange.clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)

        AddRowInputDataTable(String.Format("{0}:", _TranslationService.Translate("Distance to the ceiling") + ChrW(160) + "Z"), units.valueWithUnitsToString(_DataObject.Distance2Ceiling.Value, Tools.Interchange.clsUnits.eUnit.convLength, " "), inputDataTable)
        ' strInpTw adds the footnote marker when an "inpTw" warning was numbered; otherwise the
        ' label ends after t{WV}. The relative humidity row below carries the same marker.
        AddRowInputDataTable(String.Format("{0}:", _TranslationService.Translate("Water flow temperature") + " t{WV}" + strInpTw), units.valueWithUnitsToString(_DataObject.TemperatureWater.Value, Tools.Interchange.clsUnits.eUnit.convTemp, " "), inputDataTable)
        AddRowInputDataTable(String.Format("{0}:", _TranslationService.Translate("Room temperature") + " t{R}"), units.valueWithUnitsToString(_DataObject.TemperatureReference.Value, Tools.Interchange.clsUnits.eUnit.convTemp, " "), inputDataTable)
        AddRowInputDataTable(String.Format("{0}:", _TranslationService.Translate("Diff.Intake temperature") + " Δt{AN}"), units.valueWithUnitsToString(_DataObject.DiffIntakeTemp.Value, Tools.Interchange.clsUnits.eUnit.convDeltaTemp, " "), inputDataTable)
        AddRowInputDataTable(String.Format("{0}:", _TranslationService.Translate("Relative humidity") + " φ" + strInpTw), units.valueWithUnitsToString(_DataObject.RelativeHumidity.Value, Tools.Interchange.clsUnits.eUnit.convRelativHumidity, " "), inputDataTable)
        units = Nothing
        Return inputDataTable
    End Function

    ''' <summary>
    ''' Fills one result row with a label and two formatted values; the table must have "Parameter",
    ''' "Value1" and "Value2" columns.
    ''' </summary>
    Private Sub AddRowDataTable(parameter As String, value1 As String, value2 As String, ByRef table As DataTable)
        Dim row As DataRow = table.NewRow()
        row("Parameter") = parameter
        row("Value1") = value1
        row("Value2") = value2
        table.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Adds six rows after the base rows: Value1 takes VWaterConst and the values ending in _V,
    ''' while Value2 takes the values ending in _DT and DeltaTWaterConst, all in the current unit
    ''' system.
    ''' </summary>
    Protected Overrides Function CreateDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim resultDataTable As DataTable = MyBase.CreateDataTable(ll, WizardDataAvailable)

        Dim units As New Tools.Interchange.clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)

        AddRowDataTable(String.Format("{0}:", _TranslationService.Translate("V{W}")), units.valueWithUnitsToString(_DataObject.VWaterConst.Value, Tools.Interchange.clsUnits.eUnit.WaterVolumeflow, " "), units.valueWithUnitsToString(_DataObject.WaterVolumeFlow_DT, Tools.Interchange.clsUnits.eUnit.WaterVolumeflow, " "), resultDataTable)
        AddRowDataTable(String.Format("{0}:", _TranslationService.Translate("Δt{W}")), units.valueWithUnitsToString(_DataObject.DeltaTWater_V, Tools.Interchange.clsUnits.eUnit.convDeltaTemp, " "), units.valueWithUnitsToString(_DataObject.DeltaTWaterConst.Value, Tools.Interchange.clsUnits.eUnit.convDeltaTemp, " "), resultDataTable)
        AddRowDataTable(String.Format("{0}:", "t" + _TranslationService.Translate("W Ausgang")), units.valueWithUnitsToString(_DataObject.TWaterExit_V, Tools.Interchange.clsUnits.eUnit.convTemp, " "), units.valueWithUnitsToString(_DataObject.TWaterExit_DT, Tools.Interchange.clsUnits.eUnit.convTemp, " "), resultDataTable)
        AddRowDataTable(String.Format("{0}:", "Δt " + _TranslationService.Translate("mittl Luft-Wasser")), units.valueWithUnitsToString(_DataObject.DeltaTAverageAirWater_V, Tools.Interchange.clsUnits.eUnit.convDeltaTemp, " "), units.valueWithUnitsToString(_DataObject.DeltaTAverageAirWater_DT, Tools.Interchange.clsUnits.eUnit.convDeltaTemp, " "), resultDataTable)
        AddRowDataTable(String.Format("{0}:", _TranslationService.Translate("Q")), units.valueWithUnitsToString(_DataObject.Q_V, Tools.Interchange.clsUnits.eUnit.convPower, " "), units.valueWithUnitsToString(_DataObject.Q_DT, Tools.Interchange.clsUnits.eUnit.convPower, " "), resultDataTable)
        ' strResDeltaPLeft carries the footnote marker of a "resDeltaPLeft" warning, if one was
        ' numbered.
        AddRowDataTable(String.Format("{0}:", _TranslationService.Translate("Δp{W}") + strResDeltaPLeft), units.valueWithUnitsToString(_DataObject.DeltaP_V, Tools.Interchange.clsUnits.eUnit.convPressDrop, " "), units.valueWithUnitsToString(_DataObject.DeltaP_DT, Tools.Interchange.clsUnits.eUnit.convPressDrop, " "), resultDataTable)
        units = Nothing

        Return resultDataTable
    End Function

    ''' <summary>
    ''' Fills a row with name, eight parameter strings, a dimension string and the isFirstTable flag
    ''' as text; the table must have all these columns.
    ''' </summary>
    Private Sub AddRowResultDataTable(name As String, par1 As String, par2 As String, par3 As String, par4 As String, par5 As String, par6 As String, par7 As String, par8 As String, parDim As String, isFirstTable As String, ByRef table As DataTable)
        Dim row As DataRow = table.NewRow()

        row("Name") = name
        row("par1") = par1
        row("par2") = par2
        row("par3") = par3
        row("par4") = par4
        row("par5") = par5
        row("par6") = par6
        row("par7") = par7
        row("par8") = par8
        row("Dim") = parDim
        row("isFirstTable") = isFirstTable
        table.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Runs AddWarnings before adding rows, which sets the footnote fields and text read by the
    ''' input table, the value table and layoutValues.Text.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim resultDataTable As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

        AddWarnings()

        ' Adds a single row of empty strings marked isFirstTable "true", so the table has at least
        ' one row.
        AddRowResultDataTable("", "", "", "", "", "", "", "", "", "", "true", resultDataTable)

        Return resultDataTable
    End Function
    ''' <summary>
    ''' Appends one row of empty strings to the base table, so it is never empty.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim myDatatable_0 As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)
        Dim row As DataRow = myDatatable_0.NewRow

        row("Parameter") = String.Empty
        row("Value1") = String.Empty
        row("Value2") = String.Empty
        row("Value3") = String.Empty
        myDatatable_0.Rows.Add(row)

        Return myDatatable_0
    End Function

    ''' <summary>
    ''' Same single blank row, plus Underline False; this table needs an "Underline" column.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim myDatatable_2 As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
        Dim row As DataRow = myDatatable_2.NewRow

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        row("Underline") = False
        myDatatable_2.Rows.Add(row)

        Return myDatatable_2
    End Function

    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim myDatatable_2 As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
        Dim row As DataRow = myDatatable_2.NewRow

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        myDatatable_2.Rows.Add(row)

        Return myDatatable_2
    End Function

    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim myDatatable_2 As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
        Dim row As DataRow = myDatatable_2.NewRow

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        myDatatable_2.Rows.Add(row)

        Return myDatatable_2
    End Function

    ''' <summary>
    ''' This table only needs "Parameter" and "Value1" for its blank row.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim myDatatable_2 As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
        Dim row As DataRow = myDatatable_2.NewRow

        row("Parameter") = ""
        row("Value1") = ""
        myDatatable_2.Rows.Add(row)

        Return myDatatable_2
    End Function



    ''' <summary>
    ''' Numbers each recognised warning in list order and records its marker and footnote line;
    ''' other warning ids are skipped and take no number.
    ''' </summary>
    Private Sub AddWarnings()
        'references names need to aligned with ResourceDictionaries. Fixed values but should be without names in near future!
        Dim fnCount, i As Integer
        fnCount = 0
        ' With zero warnings nothing changes, and the markers and footnote text keep their earlier
        ' values.
        If (_DataObject.Warnings.Count > 0) Then
            ' Loops 1 to Count and reads Item(i - 1), so every index from 0 to Count - 1 is
            ' visited once.
            For i = 1 To _DataObject.Warnings.Count
                Select Case _DataObject.Warnings.Item(i - 1).Id
                    Case "inpTw"
                        fnCount += 1
                        ' Example: warnings with ids inpTw, another id, then resDeltaPLeft give
                        ' strInpTw = "*1)" and strResDeltaPLeft = "*2)", and bob gets "*1) " +
                        ' first warning text + newline, then "*2) " + third warning text +
                        ' newline. If an id repeats, its marker takes the later number while both
                        ' lines stay in bob.
                        strInpTw = "*" & fnCount & ")"
                        ' {0} is the number with ") ", {1} the warning's text formatting, {2} a
                        ' line break, so each footnote is one line.
                        bob.AppendFormat("*{0}{1}{2}", fnCount & ") ", _DataObject.Warnings.Item(i - 1), System.Environment.NewLine)

                    Case "resDeltaPLeft"
                        fnCount += 1
                        strResDeltaPLeft = "*" & fnCount & ")"
                        bob.AppendFormat("*{0}{1}{2}", fnCount & ") ", _DataObject.Warnings.Item(i - 1), System.Environment.NewLine)

                End Select
            Next
        End If


    End Sub

    ''' <summary>
    ''' Drops the data object reference before the base cleanup; DataObject returns Nothing
    ''' afterwards.
    ''' </summary>
    Public Overrides Sub Dispose()
        _DataObject = Nothing
        MyBase.Dispose()
    End Sub
End Class
