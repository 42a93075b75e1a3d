' Builds the detail report for a weather grid product. Each override asks the base report class
' for its table or settings, then adds rows or report variables taken from the held
' WeatherGridData. CreateResultDataTable builds the main result table. Any value outside its range
' gets a "*1)" mark, and one shared flag turns on a footnote that is passed to the report as the
' "layoutValues.Text" variable. DefineLayout works out vertical positions from the row count of
' the base class's OC options table, so that table must be filled before the layout is defined.
' DefinePhotos picks the device drawing that matches the product's split direction.
Imports System.Drawing
Imports System.Linq
Imports CYSADEX.Core.ProductData.Services
Imports System.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Model.Media
Imports CommonServiceLocator
Imports CYSADEX.Core.Services
imports Tools.Interchange
imports Tools
imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.ProductDataDetailReportBase

''' <summary>
'''     Class to create detail report
''' </summary>
''' <remarks>
''' </remarks>
Public Class WeatherGridDetailReport
    Inherits ProductDataDetailReportBase


    ''' <summary>
    ''' Kept here as well as in the base class, because the unit settings and text translations are
    ''' read again when the result table is built.
    ''' </summary>
    Private _SettingsService As ISettingsService
    Private _TranslationService As ITranslatingService
    ''' <summary>
    ''' The one data source for every table, picture and header in this report; it is set once in
    ''' the constructor.
    ''' </summary>
    Private _DataObject As WeatherGridData

    ''' <summary>
    ''' Gives the base class the weather grid data through the general product-data interface, so
    ''' shared report code can reach it without knowing the concrete type.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As Core.Model.Positions.IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' The same settings and translation services go to the base constructor and into this class's
    ''' own fields, so both levels use the same instances.
    ''' </summary>
    Public Sub New(value As WeatherGridData, settingsService As ISettingsService, translationService As ITranslatingService)

        MyBase.New(settingsService, translationService)
        _SettingsService = settingsService
        _TranslationService = translationService
        _DataObject = value

    End Sub

#Region " CreateOptionsTable "

    ''' <summary>
    '''     creates the options table 
    ''' </summary>
    ''' <returns>
    '''     The options table
    ''' </returns>
    Protected Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.OC) As DataTable
        ' The data object builds the options table by itself.
        Return _DataObject.CreateOptionsTable()
    End Function

#End Region

#Region " CreateDataTable "
    Protected Overrides Function CreateDataTable(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        ' The base class supplies the table with its columns, and the data object then adds its
        ' own rows.
        Dim dt = MyBase.CreateDataTable(LL, WizardDataAvailable)

        _DataObject.FillDataTable(dt)

        ' Always adds one blank row after the data rows, so the table is never empty.
        ' DataRowCollection.Add fills columns in order, so the base table needs at least three
        ' columns or the call throws.
        dt.Rows.Add("", "", "")

        Return dt
    End Function

#End Region

#Region " CreateInputDataTable "

    Protected Overrides Function CreateInputDataTable(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

        ' Adds one blank row so the input table always has at least one row. Setting a column by
        ' name throws ArgumentException if the base table has no "Parameter" or "Value" column.
        Dim row = dt.NewRow()

        row("Parameter") = ""
        row("Value") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

#End Region

#Region " CreateDataTableFirst "   ' Sidabeltabelle

    Protected Overrides Function CreateDataTableFirst(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        ' A blank placeholder row again. The base table must contain the columns Parameter and
        ' Value1 to Value3.
        Dim row = dt.NewRow()

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

#End Region

    Protected Overrides Function CreateDataTableXCube2(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

        Dim row = dt.NewRow()

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        ' This table also needs a Boolean "Underline" column, so the placeholder sets it to False
        ' and leaves the other values blank.
        row("Underline") = False
        dt.Rows.Add(row)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableXCube3(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

        Dim row = dt.NewRow()

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableXCube4(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

        Dim row = dt.NewRow()

        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

    ''' <summary>
    ''' Unlike the other XCube tables, this placeholder fills only Parameter and Value1, so the base
    ''' table needs just these two columns.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

        Dim row = dt.NewRow()

        row("Parameter") = ""
        row("Value1") = ""
        dt.Rows.Add(row)

        Return dt
    End Function


#Region " CreateResultDataTable "

    ''' <summary>
    '''     Create Berechnungstabelle
    ''' </summary>
    ''' <returns>
    '''     Datatable Berechnungstabelle
    ''' </returns>
    Protected Overrides Function CreateResultDataTable(ll As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' Rows are added in a fixed order: the optional split rows, then volume flow, duct
        ' velocity, construction type, pressure drop, sound power level and weight.
        Dim dt = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
        Dim row As DataRow = Nothing

        Dim sb = New System.Text.StringBuilder()

        ' Set by any row whose value is out of range; it decides whether the footnote text is
        ' written at the end.
        Dim isLimitOutside As Boolean = False

        ' This unit helper is only used for the imperial length unit label; the displayed numbers
        ' are formatted with the user's unit system below.
        Dim clsUnitsSI = UnitsHelper.GetMetricShortCut() ' solange nicht alle Felder mit Einheitengeneralisiert sind
        ' The user's system of units comes from settings. Its Location decides whether split
        ' dimensions are shown in imperial units with a millimetre line.
        Dim clsUnitsSU = New clsUnits(_SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)


        ' =========== geteilt
        If _DataObject.SplitDirection <> SplitDirection.None Then

            ' The dimension being split is passed first: the width for a width split, otherwise
            ' the height. Both full dimensions and the direction are passed too.
            ' SplitDirection.None never gets here, because of the If above.
            Dim splitValue = WeatherGridTechnicalData.CalculateSplitValue(If(_DataObject.SplitDirection = SplitDirection.Width, _DataObject.GetWidth(), _DataObject.GetHeight()), _DataObject.GetHeight(), _DataObject.GetWidth(), _DataObject.SplitDirection)

            Dim dimensionText = String.Empty
            Dim dimensionAdditionalText = String.Empty

            Select Case _DataObject.SplitDirection

                Case SplitDirection.Width
                    ' In the US case the split side and the unsplit side are both formatted as
                    ' imperial lengths. The raw millimetre values are kept for an extra line.
                    ' Example: width split, splitValue 600, height 1200, non-US gives "600 x
                    ' 1200".
                    If clsUnitsSU.Location = "US" Then
                        Dim height As String = clsUnitsSU.DisplayValue(_DataObject.GetHeight(), clsUnits.eUnit.LengthImperial)
                        Dim width As String = clsUnitsSU.DisplayValue(splitValue, clsUnits.eUnit.LengthImperial)
                        dimensionText = String.Format("{0} x {1} {2}", width, height, clsUnitsSI.Unit(clsUnits.eUnit.LengthImperial))
                        ' The raw values are treated as millimetres here. This text is non-empty
                        ' only in the US branches, and that decides whether the second row below
                        ' is added.
                        dimensionAdditionalText = String.Format("({0} x {1} mm)", splitValue, _DataObject.GetHeight())
                    Else
                        dimensionText = String.Format("{0} x {1}", splitValue, _DataObject.GetHeight())
                    End If

                Case SplitDirection.Height
                    If clsUnitsSU.Location = "US" Then
                        Dim height As String = clsUnitsSU.DisplayValue(splitValue, clsUnits.eUnit.LengthImperial)
                        Dim width As String = clsUnitsSU.DisplayValue(_DataObject.GetWidth(), clsUnits.eUnit.LengthImperial)
                        dimensionText = String.Format("{0} x {1} {2}", width, height, clsUnitsSI.Unit(clsUnits.eUnit.LengthImperial))
                        dimensionAdditionalText = String.Format("({0} x {1} mm)", _DataObject.GetWidth(), splitValue)
                    Else
                        dimensionText = String.Format("{0} x {1}", _DataObject.GetWidth(), splitValue)
                    End If
            End Select

            row = dt.NewRow
            ' Choose is one-based, so the enum's numeric value plus one picks the entry. The enum
            ' order must match: no text for None, then the width-split text, then the height-split
            ' text.
            row("Name") = Choose(_DataObject.SplitDirection + 1, String.Empty, _TranslationService.Translate("breitengeteilt"), _TranslationService.Translate("höhengeteilt")).ToString
            ' Reads as two louvres, each with the dimension in par2.
            row("par1") = String.Format("2 {0} à", _TranslationService.Translate("Weather resistant louvres"))
            row("par2") = String.Format("{0}", dimensionText)
            row("par3") = String.Empty
            row("Dim") = String.Empty
            row("isFirstTable") = True
            dt.Rows.Add(row)

            ' Adds a second row holding only the millimetre dimensions, and only in the US case.
            If Not String.IsNullOrEmpty(dimensionAdditionalText) Then
                row = dt.NewRow
                row("Name") = String.Empty
                row("par1") = String.Empty
                row("par2") = dimensionAdditionalText
                row("par3") = String.Empty
                row("Dim") = String.Empty
                row("isFirstTable") = True
                dt.Rows.Add(row)
            End If

        End If

        ' ========== Volumenstrom V°
        row = dt.NewRow
        sb.Clear()
        sb.AppendFormat("{0}:", _TranslationService.Translate("Volume flow"))
        ' The volume flow gets the "*1)" mark when the shared MinMaxValue check finds it outside
        ' its range.
        If Not MinMaxValue.between(_DataObject.AirVolumeflow) Then
            sb.Append(" *1)") : isLimitOutside = True
        End If
        row("Name") = sb.ToString
        row("par1") = clsUnitsSU.valueWithUnitsToString(_DataObject.AirVolumeflow.Value, clsUnits.eUnit.VolumeCubeMeterHour, " ")
        sb.Clear()
        row("par2") = If(_DataObject.IsAirVolumeflowValid, String.Empty, sb.ToString)
        row("par3") = String.Empty
        row("Dim") = String.Empty
        ' The volume flow row and the velocity row get opposite isFirstTable values, so exactly
        ' one of the two is marked for the first table, depending on whether the volume flow is
        ' valid.
        row("isFirstTable") = _DataObject.IsAirVolumeflowValid
        dt.Rows.Add(row)


        ' =============== Luftgeschwindigkeit a
        row = dt.NewRow
        sb.Clear()
        sb.AppendFormat("{0}:", _TranslationService.Translate("Duct velocity"))
        Dim airVelocityMin = _DataObject.RangeAirVelocity.MinValue
        Dim airVelocityMax = _DataObject.RangeAirVelocity.MaxValue
        Dim airVelocityValue = _DataObject.AirVelocity.Value
        ' A NaN limit means there is no bound on that side. Example: range NaN to 8 with a value
        ' of 9 marks the row, while a value of 2 does not.
        If (Not Double.IsNaN(airVelocityMin) AndAlso airVelocityMin > airVelocityValue) _
            OrElse (Not Double.IsNaN(airVelocityMax) AndAlso airVelocityValue > airVelocityMax) Then
            sb.Append(" *1)") : isLimitOutside = True
        End If
        row("Name") = sb.ToString
        row("par1") = clsUnitsSU.valueWithUnitsToString(_DataObject.AirVelocity.Value, clsUnits.eUnit.VelocityMeterPerSecond, " ")
        sb.Clear()
        row("par3") = String.Empty
        row("Dim") = String.Empty
        row("isFirstTable") = Not _DataObject.IsAirVolumeflowValid
        dt.Rows.Add(row)


        ' =============== Bauform r
        row = dt.NewRow
        row("Name") = String.Format("{0}:", _TranslationService.Translate("Construction type"))
        row("par1") = _DataObject.ConstructionType
        row("par2") = String.Empty
        row("par3") = String.Empty
        row("Dim") = String.Empty
        row("isFirstTable") = True
        dt.Rows.Add(row)


        ' =============== Druckverlust p f
        row = dt.NewRow
        sb.Clear()
        sb.AppendFormat("{0}:", _TranslationService.Translate("Pressure drop"))
        Dim airPresureDropMin = _DataObject.RangeAirPressureDrop.MinValue
        Dim airPresureDropMax = _DataObject.RangeAirPressureDrop.MaxValue
        Dim airPresureDropValue = _DataObject.AirPressureDrop.Value
        ' Same NaN-aware range test as the velocity row, applied to the pressure drop.
        If (Not Double.IsNaN(airPresureDropMin) AndAlso airPresureDropMin > airPresureDropValue) OrElse (Not Double.IsNaN(airPresureDropMax) AndAlso airPresureDropValue > airPresureDropMax) Then
            sb.Append(" *1)") : isLimitOutside = True
        End If
        row("Name") = sb.ToString
        row("par1") = String.Format("{0} {1}", _DataObject.AirPressureDropDisplay, clsUnitsSU.Unit(clsUnits.eUnit.PressureAirPascal))
        sb.Clear()
        ' par2 shows the allowed range as "(min…max)". DisplayValue gets the eLimit Min or Max
        ' flag for each end, so each end can be formatted on its own.
        sb.AppendFormat("({0}…{1})", clsUnitsSU.DisplayValue(airPresureDropMin, clsUnits.eUnit.PressureAirPascal, clsUnits.eLimit.Min), clsUnitsSU.DisplayValue(airPresureDropMax, clsUnits.eUnit.PressureAirPascal, clsUnits.eLimit.Max))
        row("par2") = sb.ToString
        row("par3") = String.Empty
        row("Dim") = String.Empty
        row("isFirstTable") = True
        dt.Rows.Add(row)


        ' noise level 
        row = dt.NewRow
        sb.Clear()
        sb.AppendFormat("{0}:", _TranslationService.Translate("Sound power level"))
        Dim soundPowerLevelMin = _DataObject.RangeSoundPowerLevel.MinValue
        Dim soundPowerLevelMax = _DataObject.RangeSoundPowerLevel.MaxValue
        Dim soundPowerLevelValue = _DataObject.SoundPowerLevel.Value
        ' The lower-limit check also needs the value to be zero or more. A negative sound power
        ' level is therefore never marked as below the minimum, but it can still fail the upper
        ' check.
        If (Not Double.IsNaN(soundPowerLevelMin) AndAlso soundPowerLevelMin > soundPowerLevelValue AndAlso soundPowerLevelValue >= 0) OrElse (Not Double.IsNaN(soundPowerLevelMax) AndAlso soundPowerLevelValue > soundPowerLevelMax) Then
            sb.Append(" *1)") : isLimitOutside = True
        End If
        row("Name") = sb.ToString
        row("par1") = String.Format("{0} {1}", _DataObject.SoundPowerLevelDisplay, clsUnitsSU.Unit(clsUnits.eUnit.SoundPowerLevel))
        sb.Clear()
        sb.AppendFormat("({0}…{1})", clsUnitsSU.DisplayValue(soundPowerLevelMin, clsUnits.eUnit.SoundPowerLevel, clsUnits.eLimit.Min), clsUnitsSU.DisplayValue(soundPowerLevelMax, clsUnits.eUnit.SoundPowerLevel, clsUnits.eLimit.Max))
        row("par2") = sb.ToString
        row("par3") = String.Empty
        row("Dim") = String.Empty
        row("isFirstTable") = True
        dt.Rows.Add(row)

        'Weight ca
        row = dt.NewRow
        row("Name") = String.Format("{0}:", _TranslationService.Translate("Weight ca"))
        ' Weight is shown as the data object's own display text plus the kilogram unit label from
        ' the user's unit system; it is never range-checked.
        row("par1") = String.Format("{0} {1}", _DataObject.WeightDisplay, clsUnitsSU.Unit(clsUnits.eUnit.MassKilogram))
        row("par2") = String.Empty
        row("par3") = String.Empty
        row("Dim") = String.Empty
        row("isFirstTable") = True
        dt.Rows.Add(row)

        sb.Clear()
        ' One footnote line is written if at least one row was marked. Otherwise an empty string
        ' is passed, so the report variable always exists.
        If (isLimitOutside) Then
            sb.AppendFormat("*1) {0}{1}", _TranslationService.Translate("The value is outside the defined limits."), Environment.NewLine)
        End If

        ' The footnote reaches the report through this variable, not through a table row;
        ' DefineLayout places it with the layoutValues.* settings.
        ll.Variables.Add("layoutValues.Text", sb.ToString)
        clsUnitsSI = Nothing
        clsUnitsSU = Nothing

        Return dt

    End Function

#End Region

#Region " Akustiktabelle "
    ''' <summary>
    '''     Creates the octave table which contains the acoustic values
    ''' </summary>
    ''' <returns>
    '''     The octave table
    ''' </returns>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable

        ' The base class fills the octave values. A single blank row is added only when it
        ' returned none, and that nine-value Add needs at least nine columns.
        Dim dt = MyBase.CreateAcousticsOctaveTable()

        If dt.Rows.Count = 0 Then
            dt.Rows.Add("", "", "", "", "", "", "", "", "")
        End If

        Return dt

    End Function
#End Region


#Region " Layout "
    Protected Overrides Sub DefineLayout(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean)


        ' ===============================================================================
        '
        '      Hier wird die globale Seitenaufteilung festgelegt. 4 Teile werden
        '      erzeugt. Die Position wird als Untergrenze berechnet, da die Eingabetabelle
        '      (DataTable1) unterschiedliche Hoeher bekommen kann und nach oben ausgerichtet
        '      ist
        '
        ' ===============================================================================

        Dim optionsTableWidth = 64.0
        ' Sizes in report units. Pictures use 1.5 times this height: CInt(48 * 1.5) = 72.
        Dim imageHeight As Double = 48
        Dim imageTextHeigth As Double = 7

        Dim gap As Double = 15
        ' The same gap value is also published to the report as UEnlargeCeiling.
        LL.Variables.Add("UEnlargeCeiling", gap)

        Dim recommendedSizeArea As Double
        ' ==== 1. Zeile

        recommendedSizeArea = New Double() {-17.0, 3.4 * m_dtOCOptionsTable.Rows.Count - 44.0}.Max()

        LL.Variables.Add("UOCTableHeight", recommendedSizeArea)

        Dim part1_Top As Double
        ' With the minimum of -17, the first part starts at 68; 10 option rows move it to 75.
        part1_Top = recommendedSizeArea + 85

        ' ==== 2. Zeile

        Dim part2_Top As Double
        ' Parts 2, 3 and 4 all start 2 units below part 1, so every item placed by part2_Top,
        ' part3_Top or part4_Top moves with the options table.
        part2_Top = part1_Top + 2

        ' ==== 3. Zeile

        Dim part3_Top As Double
        part3_Top = part2_Top

        ' ==== 4. Zeile

        Dim part4_Top As Double
        part4_Top = part3_Top

        Dim specificationTop As Double
        ' The specification block ends up at part1_Top + 52 + 30 (see Specification.Top), i.e.
        ' part1_Top + 82.
        specificationTop = part4_Top + 50

        ' Save the values as variables so they can be used inside the layout definition
        LL.Variables.Add("UPart1_Top", part1_Top)
        LL.Variables.Add("UPart2_Top", part2_Top)
        LL.Variables.Add("UPart3_Top", part3_Top)
        LL.Variables.Add("UPart4_Top", part4_Top)


        ' ===============================================================================
        '
        '      TABELLENLAYOUTS
        '
        '         DataTable1  - Eingabetabelle, Gerät als Vorauswahl aufgeteilt
        '         DataTable4  - Volumenstrom / .. Geschwindigkeit / Druckverlust
        '         DataTable3  - Schalldruck /.. Gewicht
        '         DataTable2  - angebotene Options (ohne Werte)
        '         DataTable0  - Anmerkungen (besonders beim OC)
        '         DataTable6  - Kühlregisterdaten und Auslegungsdaten
        '         DataTable7  - Übrige Daten (ohne Werte, links)
        '
        ' ===============================================================================

        With LL.Variables

            ' ------------------------------------------------------------------------------- EINGABETABELLE, LAYOUTVORSCHLÄGE
            .Add("DataTable1.Show", False)
            ' DataTable1 stays hidden, but its full geometry is still published so the layout can
            ' find every variable it refers to.
            .Add("DataTable1.Left", 17)
            .Add("DataTable1.Top", part1_Top)
            .Add("DataTable1.Width", optionsTableWidth)
            .Add("DataTable1.Height", 45)
            .Add("DataTable1.ShowGrid", False)
            .Add("DataTable1.HeaderShow", False)
            .Add("DataTable1.HeaderAlign", ListLabel23ContentAlignment.Left)
            .Add("DataTable1.HeaderWidth", optionsTableWidth)
            .Add("DataTable1.NameWidth", 40)
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", 38)
            .Add("DataTable1.ValueShow", True)

            ' Bild1 - Gerätezeichnung
            .Add("Picture_1Titel.Left", 126.6)
            ' The drawing title sits 0.6 above part 1. The picture starts 7 - 1.95 = 5.05 below
            ' part 1, so it slightly overlaps the title's height band.
            .Add("Picture_1Titel.Top", part1_Top - 0.6)
            .Add("Picture_1Titel.Width", 66.8)
            .Add("Picture_1Titel.Height", imageTextHeigth)

            .Add("Picture_1.Left", 112)
            .Add("Picture_1.Top", part1_Top + imageTextHeigth - 1.95)
            ' CInt rounds the scaled sizes: 64 * 1.5 = 96 wide and 48 * 1.5 = 72 high.
            .Add("Picture_1.Width", CInt(optionsTableWidth * 1.5))
            .Add("Picture_1.Height", CInt(imageHeight * 1.5))
            .Add("Picture_1.DrawBitmap", True)

            ' ---------------------------------------------------------- 1. Position AUF 2. Seite !!!!!!!!!!!!!!!!!!!!!!!!!!
            ' ------------------------------------------------------------------------------------------------- OC Tabelle
            .Add("DataTable0.Show", False)
            .Add("DataTable0.Left", 17)
            .Add("DataTable0.Top", part1_Top)
            .Add("DataTable0.Width", optionsTableWidth)
            .Add("DataTable0.Height", 30)
            .Add("DataTable0.ShowGrid", False)
            .Add("DataTable0.HeaderShow", False)
            .Add("DataTable0.HeaderAlign", ListLabel23ContentAlignment.Left)
            .Add("DataTable0.HeaderWidth", optionsTableWidth)
            .Add("DataTable0.NameWidth", 48)
            .Add("DataTable0.NameShow", True)
            .Add("DataTable0.ValueWidth", 30)
            .Add("DataTable0.ValueShow", True)

            ' ------------------------------------------------------------------------------- Schalldämmung, Titel
            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", part1_Top)
            .Add("Acoustics_Titel.Width", optionsTableWidth)
            .Add("Acoustics_Titel.Height", imageTextHeigth)

            ' ------------------------------------------------------------------------------- ERSTE ERGEBNISTABELLE
            .Add("ResultFirstTable.Show", True)
            ' The result table from CreateResultDataTable is the only data table set to show in
            ' this layout; it starts at part 1 on the left margin.
            .Add("ResultFirstTable.ShowGrid", False)
            .Add("ResultFirstTable.Left", 17)
            .Add("ResultFirstTable.Top", part1_Top)
            .Add("ResultFirstTable.Width", 160)
            .Add("ResultFirstTable.NameWidth", 40)
            .Add("ResultFirstTable.par1Width", 40)
            .Add("ResultFirstTable.par1Show", True)
            .Add("ResultFirstTable.par2Width", 30)
            .Add("ResultFirstTable.par2Show", True)
            .Add("ResultFirstTable.par3Show", True)

            ' ------------------------------------------------------------------------------- EINZELWERTE DATATABLE4 NOISE SPECTRUM NOISE/CONTROLLER ************
            .Add("DataTable4.Show", False)
            .Add("DataTable4.Left", 112)
            .Add("DataTable4.Top", part1_Top + imageTextHeigth + 2)
            .Add("DataTable4.Width", optionsTableWidth)
            .Add("DataTable4.Height", 30)
            .Add("DataTable4.ShowGrid", True)
            .Add("DataTable4.HeaderShow", True)
            .Add("DataTable4.HeaderAlign", ListLabel23ContentAlignment.Center)
            .Add("DataTable4.HeaderWidth", optionsTableWidth)
            .Add("DataTable4.NameWidth", 10)
            .Add("DataTable4.NameShow", True)
            .Add("DataTable4.ValueWidth", 6.75)
            .Add("DataTable4.ValueShow", True)

            ' ---------------------------------------------------------- 2. Position
            ' Bild2 - Durchströmung
            .Add("Picture_2Titel.Show", False)
            .Add("Picture_2Titel.Left", 17)
            .Add("Picture_2Titel.Top", part3_Top)
            .Add("Picture_2Titel.Width", optionsTableWidth)
            .Add("Picture_2Titel.Height", imageTextHeigth)

            .Add("Picture_2.Left", 17)
            .Add("Picture_2.Top", part3_Top + imageTextHeigth - 2)
            .Add("Picture_2.Width", optionsTableWidth)
            .Add("Picture_2.Height", imageHeight)
            .Add("Picture_2.DrawBitmap", False)

            ' ------------------------------------------------------------------------------- AKUSTIK DATATABLE3  NOICE SPECTRUM
            ' Ventilatorbild, Volumenstromdiagramm, Druckverlustdiagramm
            .Add("Picture_3Titel.Show", False)
            .Add("Picture_3Titel.Left", 97)
            .Add("Picture_3Titel.Top", part3_Top + 25)
            .Add("Picture_3Titel.Width", CInt(optionsTableWidth * 1.5))
            .Add("Picture_3Titel.Height", imageTextHeigth)

            .Add("Picture_3.Left", 97)
            .Add("Picture_3.Top", part3_Top + 25 + imageTextHeigth - 2)
            .Add("Picture_3.Width", CInt(optionsTableWidth * 1.5))
            .Add("Picture_3.Height", CInt(imageHeight * 1.5))
            .Add("Picture_3.DrawBitmap", True)

            ' Übrige Daten
            .Add("DataTable3.Show", False)
            .Add("DataTable3.Left", 112)
            .Add("DataTable3.Top", part3_Top + imageTextHeigth + 2)
            .Add("DataTable3.Width", optionsTableWidth)
            .Add("DataTable3.Height", 45)
            .Add("DataTable3.ShowGrid", False)
            .Add("DataTable3.HeaderShow", False)
            .Add("DataTable3.HeaderAlign", ListLabel23ContentAlignment.Left)
            .Add("DataTable3.HeaderWidth", optionsTableWidth)
            .Add("DataTable3.NameWidth", 48)
            .Add("DataTable3.NameShow", True)
            .Add("DataTable3.ValueWidth", 30)
            .Add("DataTable3.ValueShow", True)

            ' The specification block shows only if the data object reports specification text.
            .Add("Specification.Show", _DataObject.HasSpecificationText())
            .Add("Specification.Left", 17)
            .Add("Specification.Top", specificationTop + 30)

            ' ----------------------------------------------- Oberflächentabelle
            .Add("DataTable2.Show", False)
            .Add("DataTable2.Left", 17)
            .Add("DataTable2.Top", part4_Top)
            .Add("DataTable2.Width", optionsTableWidth)
            .Add("DataTable2.Height", 30)
            .Add("DataTable2.ShowGrid", False)
            .Add("DataTable2.HeaderShow", False)
            .Add("DataTable2.HeaderAlign", ListLabel23ContentAlignment.Left)
            .Add("DataTable2.HeaderWidth", optionsTableWidth)
            .Add("DataTable2.NameWidth", 48)
            .Add("DataTable2.NameShow", False)
            .Add("DataTable2.ValueWidth", 30)
            .Add("DataTable2.ValueShow", False)

            ' layout of the layout values
            .Add("layout.Show", True)
            .Add("layout.Align", ListLabel23ParagraphAlignment.Left)
            .Add("layout.Left", 17)
            .Add("layout.Top", 0)
            .Add("layout.Width", 0)
            .Add("layout.Height", 0)

            .Add("layoutValues.Show", True)
            .Add("layoutValues.Left", 17)
            ' The footnote sits 45 below part 2, i.e. 47 below part 1.
            .Add("layoutValues.Top", part2_Top + 45)
            .Add("layoutValues.Width", 194)

            ' Zweite Ergebnistabelle mit Zeilenumbruch
            .Add("ResultSecondTable.Show", False)
            .Add("ResultSecondTable.ShowGrid", True)
            .Add("ResultSecondTable.Left", 18)
            ' Placed under picture 3: part3_Top + 25 + 7 - 2 + 72 + 5, which is part3_Top + 107.
            .Add("ResultSecondTable.Top", part3_Top + 25 + imageTextHeigth - 2 + CInt((imageHeight * 1.5)) + 5)
            .Add("ResultSecondTable.Width", 175)
            .Add("ResultSecondTable.NameShow", False)
            .Add("ResultSecondTable.NameWidth", 0)

            ' Headers 1 to 9 are all defined; par width, show and bold settings exist only for 1
            ' to 8, so the layout must not refer to par9 settings of this table.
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

            ' infoText
            .Add("InfoText.Top", 0)

        End With
    End Sub
#End Region


    Protected Overrides Sub DefineVariables(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean)

        With LL.Variables

            .Add("DiffuserType", 4194304)

            .Add("Acoustics_Titel.Text", "")

            ' --------------------------------------------------- Datatable headers
            .Add("DataTable0.Header", "")
            .Add("DataTable1.Header", "")
            .Add("DataTable1.HeaderValue", "")
            .Add("DataTable2.Header", "")
            .Add("DataTable2.HeaderValue", "")
            .Add("DataTable3.Header", "")
            .Add("DataTable3.HeaderValue", "")
            .Add("DataTable4.Header", "")
            .Add("DataTable4.HeaderValue", "")

            ' --------------------------------------------------- resultset headers
            .Add("ResultFirstTable.Header", "")
            .Add("ResultSecondTable.Header1", "")

            .Add("Wizard.Text", String.Empty)

            .Add("ShowInfoText", False)
            .Add("InfoText", String.Empty)

            ' These XCube1 header values are set to their own variable names, not to blank text
            ' like the other headers.
            .Add("DataTableXCube1.Header", "DataTableXCube1.Header")

            .Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
            .Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
            .Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")

        End With

    End Sub

#Region " DefinePhotos "
    Protected Overrides Sub DefinePhotos(LL As evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean)
        ' The translator here comes from the service locator, not from the field set in the
        ' constructor.
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Company Logo
        Dim logo = _DataObject.GetMedia().SingleOrDefault(Function(medium) medium.Type = MediaType.CompanyLogo AndAlso medium.IsValid)
        ' The default logo file path is always published, whether or not a company logo medium
        ' exists.
        Dim defaultLogoPath = $"{ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName}\Data\LOGO.wmf"

        With LL.Variables

            .Add("LogoPath", defaultLogoPath) ' for available layouts


            ' The logo was looked up with SingleOrDefault, which throws if more than one valid
            ' company logo is present. The logo shows only if it also has a small image, which is
            ' converted to a Bitmap through the SkiaSharp helper.
            If logo IsNot Nothing AndAlso logo.ImageSmall IsNot Nothing Then
                .Add("Picture_0.Show", True)
                .Add("Picture_0.Path", String.Empty)
                .Add("Picture_0.DrawBitmap", True)
                .Add("Picture_0.Bitmap", New Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(logo.ImageSmall)))
                .Add("Picture_0Titel.Text", translationService.Translate(logo.Text))
            Else
                .Add("Picture_0.Show", False)
                .Add("Picture_0.Path", String.Empty)
                .Add("Picture_0.DrawBitmap", False)
                .Add("Picture_0Titel.Text", String.Empty)
            End If


            ' Picture 1
            .Add("Picture_1.Path", String.Empty)
            .Add("Picture_1.DrawBitmap", True)

            Select Case _DataObject.SplitDirection

                Case SplitDirection.Height

                    ' The height-split drawing is chosen by its PhotoKey. If it is missing or has
                    ' no small image, this branch adds no Picture_1 Show, Titel or Bitmap
                    ' variables at all.
                    Dim deviceImageHeight = _DataObject.GetMedia().
                    SingleOrDefault(Function(medium) medium.Type = MediaType.WatergrilleDrawing AndAlso medium.IsValid AndAlso medium.PhotoKey = "WG hoehengeteilt")
                    If deviceImageHeight IsNot Nothing _
                        AndAlso deviceImageHeight.ImageSmall IsNot Nothing Then

                        .Add("Picture_1Titel.Text", String.Format("{0} ({1})", translationService.Translate(deviceImageHeight.Text), translationService.Translate("höhengeteilt")))
                        ' The converted image is drawn with DrawOnCanvas onto a new 636 x 686
                        ' bitmap, passing 10, and the result is stored as the picture.
                        .Add("Picture_1.Bitmap", New Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(deviceImageHeight.ImageSmall)).DrawOnCanvas(New Bitmap(636, 686), 10))
                        .Add("Picture_1Titel.Show", True)
                        .Add("Picture_1.Show", True)

                    End If

                ' Same as the height case, but it looks for the width-split drawing key and uses
                ' the width-split caption.
                Case SplitDirection.Width
                    Dim deviceImageWidth = _DataObject.GetMedia().
                    SingleOrDefault(Function(medium) medium.Type = MediaType.WatergrilleDrawing AndAlso medium.IsValid AndAlso medium.PhotoKey = "WG breitengeteilt")
                    If deviceImageWidth IsNot Nothing _
                        AndAlso deviceImageWidth.ImageSmall IsNot Nothing Then

                        .Add("Picture_1Titel.Text", String.Format("{0} ({1})", translationService.Translate(deviceImageWidth.Text), translationService.Translate("breitengeteilt")))
                        .Add("Picture_1.Bitmap", New Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(deviceImageWidth.ImageSmall)).DrawOnCanvas(New Bitmap(636, 686), 10))
                        .Add("Picture_1Titel.Show", True)
                        .Add("Picture_1.Show", True)

                    End If

                ' Only an unsplit product hides picture 1 and its title here.
                Case SplitDirection.None
                    .Add("Picture_1Titel.Show", False)
                    .Add("Picture_1.Show", False)
            End Select

            ' Picture 2
            .Add("Picture_2.Show", False)
            .Add("Picture_2.Path", String.Empty)
            .Add("Picture_2.DrawBitmap", False)

            ' Picture3
            .Add("Picture_3.Show", False)
            .Add("Picture_3.Path", String.Empty)
            .Add("Picture_3.DrawBitmap", False)
        End With

    End Sub
#End Region

    Protected Overrides Function BuildProductHeader(data As AbstractProductData) As Object
        ' CType throws InvalidCastException if the data passed in is not WeatherGridData; the
        ' header text comes from the data object.
        Return CType(data, WeatherGridData).GetProductHeader
    End Function
End Class
